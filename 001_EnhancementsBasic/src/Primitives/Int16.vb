Imports Enhancements.Basic.Exceptions

Namespace Primitives

    ''' <summary>
    ''' Provides conversions for <see cref="System.Int16">Int16</see> values.
    ''' </summary>
    <Serializable> _
<DebuggerStepThrough> _
Public Module Int16

#Region "Convertions"

        ''' <summary>
        ''' Returns the string representation of a <see cref="System.Int16">Int16</see>.
        ''' </summary>
        Public Function ToHexadecimalString(ByVal _value As System.Int16) As String

            'Assert: Pre conditions
            Assert.IsInRange(_value, "_value", 0, System.Int16.MaxValue, True)

            'Result
            Dim _result As String = System.Convert.ToString(_value, 16).ToUpperInvariant
            ' The range check keeps negative values out, because Convert.ToString would give their
            ' two's complement form, -1 as "FFFF". For example, 255 comes out as "FF".
            Return _result

        End Function

        ''' <summary>
        ''' Returns a <see cref="System.Int16">Int16</see> from a <see cref="System.String">String</see>.
        ''' </summary>
        Public Function FromHexadecimalString(ByVal _value As System.String) As System.Int16

            'Assert: Pre conditions
            Assert.IsEmptyNot(_value, "_value", True)
            ' One or more hex digits in either case are required, with no sign, prefix or spaces.
            Assert.IsInRegularExpression(_value, "_value", "^([0-9a-fA-F]{1})([0-9a-fA-F]{1})*$", True)

            'Convert
            Dim _result As System.Int16 = 0
            Try
                _result = System.Convert.ToInt16(_value, 16)
                If (_result < 0) Then Throw New System.OverflowException()
            Catch ex As System.OverflowException
                ' Text wider than 16 bits raises an OverflowException, and so does text with the
                ' sign bit set. It is reported through IsInRangeNotException with bounds 0 and
                ' Short.MaxValue.
                IsInRangeNotException.___Throw("Sys.Convert.ToInt16(_value, 16)", 0, 0, Short.MaxValue)
            End Try

            Return _result

        End Function

        ''' <summary>
        ''' Returns the string representation of a <see cref="System.Int16">Int16</see> in portuguese language.
        ''' </summary>
        Public Function ToPortugueseString(ByVal _value As System.Int16) As String

            'Assert: Pre conditions
            Assert.IsInRange(_value, "_value", -1 * System.Int16.MaxValue, System.Int16.MaxValue, True)

            'Declare: Temporary variables
            Dim _result As String = String.Empty
            ' Int16.MinValue is kept out by the range check above, because Math.Abs cannot hold
            ' its magnitude in a Short and would overflow.
            Dim _part01 As Long = 0 ' Int
            Dim _part02 As Long = 0 ' Dec

            'Parts
            _part01 = Math.Abs(_value)
            ' Whole numbers have no decimal part, so the second part stays zero.
            _part02 = 0

            'Sign
            Dim _part03 As String = String.Empty
            If (_value >= 0) Then _part03 = "+" Else _part03 = "-"

            'Result
            _result = Int64.___ToPortugueseString(_part01, _part02, _part03)

            Return _result

        End Function

#End Region

    End Module

End Namespace
