' Error for an expression whose tokens are whitespace only; it carries just the expression text
' and is raised through ___Throw, since its constructor is private.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionHasWhiteSpaceTokensOnlyException
    Inherits CompilerException

#Region "INIT"

    Private Sub New(ByVal _expression As String)
      MyBase.New()
      Expression = _expression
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

#End Region

#Region "THROWN"

    ''' <summary>
    ''' Constructs and throws at once, so control never comes back from this call.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _expression As String)
      Dim _Exception As New CompilerExpressionHasWhiteSpaceTokensOnlyException(_expression)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
