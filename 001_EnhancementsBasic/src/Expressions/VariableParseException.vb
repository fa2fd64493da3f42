' VariableParseException reports that no variable could be read at an index. Its private
' constructor is reached only through ___Create, which Variable.__Parse uses to return the failure
' as a value, and through ___Throw, which rejects Nothing and then throws.
Namespace Expressions


    <Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class VariableParseException

        Inherits TokenParseException

        Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer)

            MyBase.New(_expression, _expressionBeginIndex)

        End Sub

        Friend Overloads Shared Function ___Create(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As VariableParseException
            Dim _returnValue As VariableParseException = New VariableParseException(_expression, _expressionBeginIndex)
            Return _returnValue
        End Function

        Friend Overloads Shared Sub ___Throw(ByVal _exception As VariableParseException)
            Assert.IsNullNot(_exception, "_exception", True)
            Throw _exception
        End Sub

    End Class


End Namespace
