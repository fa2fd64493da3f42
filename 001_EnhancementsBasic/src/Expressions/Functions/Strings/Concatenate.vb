' Joins two string values into one string for expressions. A shared constructor builds the single
' string-string signature. The instance constructor registers it under the function name together
' with a binding to the Plus operator type, and Solve passes the first two arguments to the
' private solver when that signature is given.
#Region " Imports "

#End Region

Namespace Expressions.Functions.Strings

    ''' <summary>
    ''' Represents the 'concatenate' function.
    ''' </summary>
    <Serializable(),
     System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class Concatenate
        Inherits Enhancements.Basic.Expressions.Functions.Function

        Private Shared __Signatures As FunctionSignature() = Nothing

        ''' <summary>
        ''' The only signature this function accepts. Solve compares against this same object, which
        ''' also sits in __Signatures.
        ''' </summary>
        Private Shared __SignatureStringString As FunctionSignature = Nothing

        ' ********************************************************************************

        Shared Sub New()

            Dim _signatures As New List(Of FunctionSignature)

            __SignatureStringString = New FunctionSignature(New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(Enhancements.Basic.Expressions.Values.String)), _
                                                                                              New FunctionSignatureParameter("SecondValue", GetType(Enhancements.Basic.Expressions.Values.String))}, _
                                                            New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.String)))
            _signatures.Add(__SignatureStringString)

            __Signatures = _signatures.ToArray()

        End Sub

        ' ********************************************************************************

        Public Sub New()
            ' Binds the function to the Operators.Plus type with the value 800, unlike the
            ' relational functions, which pass 750.
            MyBase.New(NameOf(Concatenate),
                       __Signatures,
                       New FunctionOperator(GetType(Enhancements.Basic.Expressions.Operators.Plus),
                                            800)
                      )
        End Sub

        ' ********************************************************************************

        Public Overrides Function Solve(ByVal _signature As FunctionSignature,
                                        ByVal _parametersValues() As Object) As Object

            Dim _result As Object = Nothing
            ' Any other signature leaves the result as Nothing.
            If _signature.Equals(__SignatureStringString) Then
                _result = __SolveSignatureStringString(_parametersValues(0),
                                                       _parametersValues(1))
            End If
            Return _result

        End Function

        ' ********************************************************************************

        Private Function __SolveSignatureStringString(ByVal _firstvalue As Object,
                                                      ByVal _secondvalue As Object) As String

            Dim _firstvalueCasted As String = _firstvalue
            Dim _secondvalueCasted As String = _secondvalue

            ' The VB & operator treats a Nothing string as empty, so "ab" & Nothing gives "ab" and
            ' "ab" & "cd" gives "abcd".
            Dim _result As String = (_firstvalueCasted & _secondvalueCasted)

            Return _result

        End Function

    End Class

End Namespace
