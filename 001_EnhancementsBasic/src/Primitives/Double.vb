Imports Enhancements.Basic.Exceptions

Namespace Primitives

    ''' <summary>
    ''' Provides conversions for <see cref="System.Double">Double</see> values.
    ''' </summary>
    <Serializable> _
<DebuggerStepThrough> _
Public Module [Double]

        ''' <summary>
        ''' Returns the string representation of a <see cref="System.Double">Double</see> in portuguese language.
        ''' </summary>
        Public Function ToPortugueseString(ByVal _value As System.Double) As String

            'Declare: Temporary variables
            Dim _result As String = String.Empty
            ' The first part holds the whole part of the magnitude, for example 3 for -3.7.
            ' Magnitudes beyond the Long range make its conversion throw an OverflowException.
            Dim _part01 As Long = 0 ' Int
            Dim _part02 As Long = 0 ' Dec

            'Parts
            _part01 = CType(Math.Floor(Math.Abs(_value)), Long)
            ' The digits of the fraction are read as a whole number: 3.25 gives 25, -3.7 gives 7.
            Dim _fraction As System.Decimal = CType(Math.Abs(_value), System.Decimal) - _part01
            Do While _fraction <> System.Decimal.Truncate(_fraction)
                _fraction *= 10
            Loop
            _part02 = CType(_fraction, Long)

            'Sign
            Dim _part03 As String = String.Empty
            ' Zero counts as positive and gets "+".
            If (_value >= 0) Then _part03 = "+" Else _part03 = "-"

            'Result
            _result = Int64.___ToPortugueseString(_part01, _part02, _part03)

            Return _result

        End Function

    End Module

End Namespace
