' Checks whether a string value ends with another string and returns a boolean. A single
' string-string signature is built by the shared constructor and registered without an operator.
' Solve forwards the two values to the private solver, which tests the suffix only after the
' assertion on the search string returns True.
#Region " Imports "

#End Region

Namespace Expressions.Functions.Strings

    ''' <summary>
    ''' Represents the 'ends with' function.
    ''' </summary>
    <Serializable(),
     System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class EndsWith
        Inherits Enhancements.Basic.Expressions.Functions.Function

        Private Shared __Signatures As FunctionSignature() = Nothing

        Private Shared __SignatureStringString As FunctionSignature = Nothing

        ' ********************************************************************************

        Shared Sub New()

            Dim _signatures As New List(Of FunctionSignature)

            __SignatureStringString = New FunctionSignature(New FunctionSignatureParameter() {New FunctionSignatureParameter("Value", GetType(Enhancements.Basic.Expressions.Values.String)), _
                                                                                              New FunctionSignatureParameter("ValueToSearch", GetType(Enhancements.Basic.Expressions.Values.String))}, _
                                                            New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.Boolean)))
            _signatures.Add(__SignatureStringString)

            __Signatures = _signatures.ToArray()

        End Sub

        ' ********************************************************************************

        Public Sub New()
            ' No operator is bound, since Nothing is passed as the third argument.
            MyBase.New(NameOf(EndsWith),
                       __Signatures,
                       Nothing
                      )
        End Sub

        ' ********************************************************************************

        Public Overrides Function Solve(ByVal _signature As FunctionSignature,
                                        ByVal _parametersValues() As Object) As Object

            Dim _result As Object = Nothing
            If _signature.Equals(__SignatureStringString) Then
                _result = __SolveSignatureStringString(_parametersValues(0),
                                                       _parametersValues(1))
            End If
            Return _result

        End Function

        ' ********************************************************************************

        Private Function __SolveSignatureStringString(ByVal _value As Object,
                                                      ByVal _valuetosearch As Object) As Boolean

            Dim _valueCasted As String = _value
            Dim _valuetosearchCasted As String = _valuetosearch

            ' Remains False when the guard below returns False.
            Dim _result As Boolean = False

            ' Only the search string goes through Assert.IsEmptyNot, and the third argument is
            ' False.
            If Assert.IsEmptyNot(_valuetosearchCasted, NameOf(_valuetosearchCasted), False) Then
                ' Ordinal comparison is case-sensitive: "report.txt" ends with ".txt" gives True,
                ' but with ".TXT" it gives False.
                _result = _valueCasted.EndsWith(_valuetosearchCasted, StringComparison.Ordinal)
            End If

            Return _result

        End Function

    End Class

End Namespace
