' Returns the leading characters of a string value, up to a given count. The shared constructor
' registers one signature taking a string Value and an integer Length and yielding a string, with
' no operator. Solve passes both values to the private solver, which checks the length against the
' string's bounds, returns an empty string for a length the zero-to-zero range check accepts, and
' otherwise takes a substring from the start.
#Region " Imports "

#End Region

Namespace Expressions.Functions.Strings

    ''' <summary>
    ''' Represents the 'left' function.
    ''' </summary>
    <Serializable(),
     System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class Left
        Inherits Enhancements.Basic.Expressions.Functions.Function

        Private Shared __Signatures As FunctionSignature() = Nothing

        Private Shared __SignatureStringInteger As FunctionSignature = Nothing

        ' ********************************************************************************

        Shared Sub New()

            Dim _signatures As New List(Of FunctionSignature)

            __SignatureStringInteger = New FunctionSignature(New FunctionSignatureParameter() {New FunctionSignatureParameter("Value", GetType(Enhancements.Basic.Expressions.Values.String)), _
                                                                                               New FunctionSignatureParameter("Length", GetType(Enhancements.Basic.Expressions.Values.Integer))}, _
                                                             New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.String)))
            _signatures.Add(__SignatureStringInteger)

            __Signatures = _signatures.ToArray()

        End Sub

        ' ********************************************************************************

        Public Sub New()
            MyBase.New(NameOf(Left),
                       __Signatures,
                       Nothing
                      )
        End Sub

        ' ********************************************************************************

        Public Overrides Function Solve(ByVal _signature As FunctionSignature,
                                        ByVal _parametersValues() As Object) As Object

            Dim _result As Object = Nothing
            ' Any signature other than the string-integer one leaves Nothing.
            If _signature.Equals(__SignatureStringInteger) Then
                _result = __SolveSignatureStringInteger(_parametersValues(0),
                                                        _parametersValues(1))
            End If
            Return _result

        End Function

        ' ********************************************************************************

        Private Function __SolveSignatureStringInteger(ByVal _value As Object,
                                                       ByVal _length As Object) As String

            Dim _valueCasted As String = _value
            ' The Integer expression value arrives as Long.
            Dim _lengthCasted As Long = _length

            ' The return value is discarded via Call. The bounds are 0 and the string's length, so
            ' "Hello" allows 0 through 5, and the fifth argument is True.
            Call Assert.IsInRange(_lengthCasted, NameOf(_lengthCasted), 0L, CLng(_valueCasted.Length), True)

            Dim _result As String = Nothing

            ' Uses the same assertion with bounds 0 and 0 as a condition; when it returns True,
            ' the result is an empty string.
            If Assert.IsInRange(_lengthCasted, NameOf(_lengthCasted), 0L, 0L, False) Then
                _result = String.Empty
            Else
                ' CInt narrows the Long for Substring, which takes the first n characters: "Hello"
                ' with 3 gives "Hel", and with 5 gives the whole string.
                _result = _valueCasted.Substring(0,
                                                 CInt(_lengthCasted))
            End If

            Return _result

        End Function

    End Class

End Namespace
