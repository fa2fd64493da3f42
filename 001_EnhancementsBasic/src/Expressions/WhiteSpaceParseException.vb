' Failure result for whitespace parsing. WhiteSpace.__Parse gets one from ___Create and returns it
' as a value instead of throwing it. ___Throw raises it only when a caller such as
' WhiteSpace.Parse wants an exception.
Imports System

Namespace Expressions
<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class WhiteSpaceParseException
   Inherits TokenParseException

#Region " Constructors "

      #Region " Singleton "

      Private Sub New(ByVal _expression As String, _
                      ByVal _expressionBeginIndex As Integer)
         MyBase.New(_expression, _expressionBeginIndex)
      End Sub

      Friend Shared Function ___Create(ByVal _expression As String, _
                                       ByVal _expressionBeginIndex As Integer) As WhiteSpaceParseException
         Dim _returnValue As New WhiteSpaceParseException(_expression, _expressionBeginIndex)

         Return _returnValue
      End Function

      #End Region
      #Region " Throw "

      Friend Shared Sub ___Throw(ByVal _exception As WhiteSpaceParseException)
         ' The check's result is ignored; the Throw follows whatever it does.
         Assert.IsNullNot(_exception, "_exception", True)
         Throw _exception
      End Sub

      #End Region

#End Region

End Class
End Namespace
