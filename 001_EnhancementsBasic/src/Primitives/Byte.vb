' Conversions for System.Byte: hexadecimal text to and from a byte, each run after Assert checks,
' and a call forwarded to Int64.___ToPortugueseString.
Imports Sys = System

Namespace Primitives
  <Serializable(), DebuggerStepThrough()> _
  Public Module [Byte]


    <System.Runtime.CompilerServices.Extension()> _
    Public Function ToHexadecimalString(ByVal _value As System.Byte) As String
      Assert.IsInRange(_value, "_value", System.Byte.MinValue, System.Byte.MaxValue, True)

      ' Base 16 yields lowercase, unpadded digits, which are then upper-cased: 10 becomes "A", and
      ' 5 becomes "5", not "05".
      Dim value_toString As String = Sys.Convert.ToString(_value, 16).ToUpperInvariant

      Return value_toString

    End Function


    Public Function FromHexadecimalString(ByVal _value As String) As System.Byte
      Assert.IsEmptyNot(_value, "_value", True)
      Assert.IsInRegularExpression(_value, "_value", "^([0-9a-fA-F]{1})([0-9a-fA-F]{1})*$", True)

      Dim value_uoTry As System.Byte = Nothing
      Try
        ' The regex accepts any number of digits, so "100" (256) overflows here, while "00FF"
        ' still gives 255.
        value_uoTry = Sys.Convert.ToByte(_value, 16)
      Catch ex_OverflowException As Sys.OverflowException
        IsInRangeNotException.___Throw("Sys.Convert.ToByte(_value, 16)", 0, 0, System.Byte.MaxValue)
      End Try

      Return value_uoTry

    End Function


    Public Function ToPortugueseString(ByVal _value As System.Byte) As String
      Dim value_fString As String = String.Empty


      ' A Byte is never negative, so for example 42 forwards 42, 0 and "+".
      value_fString = Int64.___ToPortugueseString(Sys.Math.Abs(_value), 0, If(_value >= 0, "+", "-"))


      Return value_fString

    End Function


  End Module
End Namespace
