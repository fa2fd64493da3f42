' Carries an expression and the string part that failed validation. Like the other compiler
' errors, it has a private constructor, a Friend ___Throw factory that raises it at once, and
' read-only properties.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionStringsAreValidNotException
    Inherits CompilerException

#Region "INIT"

    ''' <summary>
    ''' No message is passed to the base, so the two strings are the only description of the
    ''' failure.
    ''' </summary>
    Private Sub New(ByVal _expression As String, ByVal _expressionPart As String)
      MyBase.New()
      Expression = _expression
      ExpressionPart = _expressionPart
    End Sub

#End Region

#Region "PROPERTIES"

    Private __Expression As String = Nothing
    Public Property Expression As String
      Get
        Return __Expression
      End Get
      Private Set(ByVal _value As String)
        __Expression = _value
      End Set
    End Property

    Private __ExpressionPart As String = Nothing
    Public Property ExpressionPart As String
      Get
        Return __ExpressionPart
      End Get
      Private Set(ByVal _value As String)
        __ExpressionPart = _value
      End Set
    End Property

#End Region

#Region "THROWN"

    Friend Shared Sub ___Throw(ByVal _expression As String, ByVal _expressionPart As String)
      Dim _Exception As New CompilerExpressionStringsAreValidNotException(_expression, _expressionPart)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
