Imports System.Text
Imports Sys = System


Namespace Primitives

    <Global.System.Diagnostics.DebuggerStepThrough(), _
    Global.System.Serializable()> _
    Public Module Int32

#Region "Public Functions"
        ''' <summary>
        ''' Converte um Int32 para o respectivo valor hexadecimal em String.
        ''' </summary>
        ''' <param name="_value">Int32 a ser convertido.</param>
        ''' <returns>Numero convertido.</returns>
        ''' <remarks></remarks>
        Public Function ToHexadecimalString(ByVal _value As Integer) _
            As String
            ' Negative values are excluded, since base-16 Convert.ToString would give their
            ' two's-complement form.
            Assert.IsInRange(_value, "_value", 0, Integer.MaxValue, True)

            ' Upper case with no leading zeros: 255 gives "FF".
            Return Sys.Convert.ToString(_value, 16).ToUpperInvariant()
        End Function

        ''' <summary>
        ''' Converte um Int32 para o respectivo valor hexadecimal em String.
        ''' </summary>
        ''' <param name="_value">Numero em hexadecimal a ser analizado. Este número deve
        ''' possuir apenas 0-9, A-F e somente 1 caracter, o Int32 máximo de 
        ''' Int32.MaxValue.ToHexadecimaString()</param>
        ''' <returns>Numero convertido, maior que 0 e menor que o Int32 máximo de 
        ''' Int32.MaxValue.ToHexadecimaString(). Se o _value não for 
        ''' passado corretamente e não puder transformar, o valor 0 será 
        ''' retornado.</returns>
        ''' <remarks></remarks>
        ''' <exception crefrer="System.OverflowException">Caso o valore exceda
        ''' o Int32.MaxValue.ToHexadecimalString().</exception>
        Public Function FromHexadecimalString(ByVal _value As String) _
            As Integer
            Assert.IsEmptyNot(_value, "_value", True)
            ' Hex digits only, so no sign, prefix or space reaches Convert.ToInt32.
            Assert.IsInRegularExpression(_value, "_value", _
                                           "^([0-9a-fA-F]{1})([0-9a-fA-F]{1})*$", _
                                           True)

            Dim _newValue As Integer = 0

            Try
                _newValue = Sys.Convert.ToInt32(_value, 16)
                If _newValue < 0 Then Throw New OverflowException()
            Catch _exOverflow As OverflowException
                IsInRangeNotException.___Throw("Sys.Convert.ToInt32(_value, 16)", 0, 0, Integer.MaxValue)
            End Try

            Return _newValue
        End Function

        ''' <summary>
        ''' Converte um Int32 para o valor escrito em Português do Brasil.
        ''' </summary>
        ''' <param name="_value">Valor a ser convertido.</param>
        ''' <returns>String já convertido.</returns>
        ''' <remarks></remarks>
        Public Function ToPortugueseString(ByVal _value As Integer) _
            As String
            ' Integer.MinValue is excluded because it has no positive Int32 counterpart, and
            ' Math.Abs throws OverflowException for it.
            Assert.IsInRange(_value, "_value", -Integer.MaxValue, Integer.MaxValue, True)

            ' Magnitude and sign are passed separately; zero gets "+".
            Return Int64.___ToPortugueseString(Math.Abs(_value), CLng(0), IIf(_value >= 0, "+", "-"))
        End Function
#End Region

    End Module

End Namespace
