' Holds the two exceptions used by the [String] literal. StringParseException is created by
' [String].__Parse through ___Create and returned instead of thrown; StringRepresentationException
' is thrown by ToRepresentation for an invalid value. Both have private constructors, so the
' Friend factory methods are the only way to make them.
Namespace Expressions.Values


    <Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class StringParseException

        Inherits ValueParseException

        Private Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer)

            MyBase.New(_expression, _expressionBeginIndex)

        End Sub

        Friend Overloads Shared Function ___Create(ByVal _expression As String, ByVal _expressionBeginIndex As Integer) As StringParseException
            Dim _returnValue As StringParseException = New StringParseException(_expression, _expressionBeginIndex)
            Return _returnValue
        End Function

        ''' <summary>
        ''' Checks the argument first, so passing Nothing fails in the assert rather than at the
        ''' Throw statement.
        ''' </summary>
        Friend Overloads Shared Sub ___Throw(ByVal _exception As StringParseException)
            Assert.IsNullNot(_exception, "_exception", True)
            Throw _exception
        End Sub

    End Class


    <Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class StringRepresentationException

        Inherits ValueRepresentationException

        Private Sub New(ByVal _value As String)

            MyBase.New(_value)

        End Sub

        Friend Overloads Shared Sub ___Throw(ByVal _value As String)
            Dim _exception As StringRepresentationException = New StringRepresentationException(_value)
            Throw _exception
        End Sub

    End Class


End Namespace
