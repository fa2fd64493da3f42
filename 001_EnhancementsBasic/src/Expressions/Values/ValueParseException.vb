' ValueParseException reports that no literal could be read at an index. Its Friend ___Create lets
' the __Parse methods return a failure without throwing, and ___Throw rejects Nothing before
' raising it. It is not sealed, so the number and string parse exceptions can derive from it.
Namespace Expressions.Values


    <Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    Public Class ValueParseException

        Inherits TokenParseException

        Friend Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer)

            MyBase.New(_expression, _expressionBeginIndex)

        End Sub

        Friend Overloads Shared Function ___Create(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As ValueParseException
            Dim _returnValue As ValueParseException = New ValueParseException(_expression, _expressionBeginIndex)
            Return _returnValue
        End Function

        Friend Overloads Shared Sub ___Throw(ByVal _exception As ValueParseException)
            Assert.IsNullNot(_exception, "_exception", True)
            Throw _exception
        End Sub

    End Class


End Namespace
