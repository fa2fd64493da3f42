' Returns the number of characters in a string value as an integer. The shared constructor
' registers a single one-parameter string signature with a Values.Integer result and no operator
' binding. Solve forwards the first argument to the private solver when that signature is given,
' and otherwise returns Nothing.
#Region " Imports "

#End Region

Namespace Expressions.Functions.Strings

    ''' <summary>
    ''' Represents the 'length' function.
    ''' </summary>
    <Serializable(),
     System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class Length
        Inherits Enhancements.Basic.Expressions.Functions.Function

        Private Shared __Signatures As FunctionSignature() = Nothing

        Private Shared __SignatureString As FunctionSignature = Nothing

        ' ********************************************************************************

        Shared Sub New()

            Dim _signatures As New List(Of FunctionSignature)

            ' This is the only one-parameter signature among these functions; Value is its sole
            ' operand.
            __SignatureString = New FunctionSignature(New FunctionSignatureParameter() {New FunctionSignatureParameter("Value", GetType(Enhancements.Basic.Expressions.Values.String))}, _
                                                      New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.Integer)))
            _signatures.Add(__SignatureString)

            __Signatures = _signatures.ToArray()

        End Sub

        ' ********************************************************************************

        Public Sub New()
            MyBase.New(NameOf(Length),
                       __Signatures,
                       Nothing
                      )
        End Sub

        ' ********************************************************************************

        Public Overrides Function Solve(ByVal _signature As FunctionSignature,
                                        ByVal _parametersValues() As Object) As Object

            Dim _result As Object = Nothing
            If _signature.Equals(__SignatureString) Then
                ' Only entry 0 of _parametersValues is read.
                _result = __SolveSignatureString(_parametersValues(0))
            End If
            Return _result

        End Function

        ' ********************************************************************************

        Private Function __SolveSignatureString(ByVal _value As Object) As Long

            Dim _valueCasted As String = _value

            ' String.Length counts UTF-16 code units, so "abc" gives 3 and a character outside the
            ' Basic Multilingual Plane counts as 2. The Integer result is widened to Long for the
            ' Values.Integer result type.
            Dim _result As Long = _valueCasted.Length

            Return _result

        End Function

    End Class

End Namespace
