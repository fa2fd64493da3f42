' Exception reported when no function parameter separator can be read at a given position of an
' expression; it carries the expression and the begin index through TokenParseException.
Namespace Expressions.Functions
''' <summary>
''' Represents the exception that is encountered when it is required to produce a <see cref="FunctionParametersSeparator"/>. 
''' </summary>
<System.Serializable(), System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class FunctionParametersSeparatorParseException

    Inherits TokenParseException


    Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer)

        MyBase.New(_expression, _expressionBeginIndex)

    End Sub

    ''' <summary>
    ''' Builds the exception without throwing it, so FunctionParametersSeparator.__Parse can return
    ''' the failure as a value for TryParse.
    ''' </summary>
    Friend Shared Function ___Create(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As FunctionParametersSeparatorParseException

        Dim _returnValue As New FunctionParametersSeparatorParseException(_expression, _expressionBeginIndex)

        Return _returnValue

    End Function

    ''' <summary>
    ''' Throws a previously created instance; a null argument fails the assertion first.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _exception As FunctionParametersSeparatorParseException)

        Assert.IsNullNot(_exception, "_exception", True)

        Throw _exception

    End Sub

End Class
End Namespace
