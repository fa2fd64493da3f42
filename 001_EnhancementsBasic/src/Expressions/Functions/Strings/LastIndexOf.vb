' Finds the zero-based position of the last occurrence of one string value inside another,
' returning an integer or -1. The shared constructor registers one string-string signature with a
' Values.Integer result and passes no operator. Solve hands the values of that signature to the
' private solver, which searches only after Assert.IsEmptyNot returns True for both strings.
#Region " Imports "

#End Region

Namespace Expressions.Functions.Strings

    ''' <summary>
    ''' Represents the 'last index of' function.
    ''' </summary>
    <Serializable(),
     System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class LastIndexOf
        Inherits Enhancements.Basic.Expressions.Functions.Function

        Private Shared __Signatures As FunctionSignature() = Nothing

        Private Shared __SignatureStringString As FunctionSignature = Nothing

        ' ********************************************************************************

        Shared Sub New()

            Dim _signatures As New List(Of FunctionSignature)

            __SignatureStringString = New FunctionSignature(New FunctionSignatureParameter() {New FunctionSignatureParameter("Value", GetType(Enhancements.Basic.Expressions.Values.String)), _
                                                                                              New FunctionSignatureParameter("ValueToSearch", GetType(Enhancements.Basic.Expressions.Values.String))}, _
                                                            New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.Integer)))
            _signatures.Add(__SignatureStringString)

            __Signatures = _signatures.ToArray()

        End Sub

        ' ********************************************************************************

        Public Sub New()
            MyBase.New(NameOf(LastIndexOf),
                       __Signatures,
                       Nothing
                      )
        End Sub

        ' ********************************************************************************

        Public Overrides Function Solve(ByVal _signature As FunctionSignature,
                                        ByVal _parametersValues() As Object) As Object

            Dim _result As Object = Nothing
            ' Only the single registered signature produces a value; any other leaves Nothing.
            If _signature.Equals(__SignatureStringString) Then
                _result = __SolveSignatureStringString(_parametersValues(0),
                                                       _parametersValues(1))
            End If
            Return _result

        End Function

        ' ********************************************************************************

        Private Function __SolveSignatureStringString(ByVal _value As Object,
                                                      ByVal _valuetosearch As Object) As Long

            Dim _valueCasted As String = _value
            Dim _valuetosearchCasted As String = _valuetosearch

            ' Starts at -1, so a failed guard and a missing match return the same value.
            Dim _result As Long = -1

            ' Both checks must return True, and the second runs only if the first does.
            If Assert.IsEmptyNot(_valueCasted, NameOf(_valueCasted), False) AndAlso
               Assert.IsEmptyNot(_valuetosearchCasted, NameOf(_valuetosearchCasted), False) Then
                ' Ordinal search from the end: "banana" with "an" gives 3, while IndexOf gives 1
                ' for the same input. The case must match exactly.
                _result = _valueCasted.LastIndexOf(_valuetosearchCasted, StringComparison.Ordinal)
            End If

            Return _result

        End Function

    End Class

End Namespace
