' Wraps an exception that stopped a request for variable types; it holds no data of its own, only
' the inner exception passed to ___Throw.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionVariablesTypesRequestAbortedException
    Inherits CompilerException

#Region "INIT"

    Private Sub New(ByVal _innerException As System.Exception)
      MyBase.New(_innerException)
    End Sub

#End Region

#Region "THROWN"

    Friend Shared Sub ___Throw(ByVal _innerException As System.Exception)
      Dim _Exception As New CompilerExpressionVariablesTypesRequestAbortedException(_innerException)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
