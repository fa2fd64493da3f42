' Holds an expression and its undetermined tokens when the compiler is left with tokens it marked
' as undetermined. Raised only via ___Throw; the private setters keep the data fixed after
' construction.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionHasUndeterminedTokensException
    Inherits CompilerException

#Region "INIT"

    Private Sub New(ByVal _expression As String, ByVal _undeterminedTokens As Undetermined())
      MyBase.New()
      Expression = _expression
      UndeterminedTokens = _undeterminedTokens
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

    ''' <summary>
    ''' Unlike the Token arrays in sibling exceptions, this defaults to Nothing rather than an empty
    ''' array; the constructor overwrites it either way.
    ''' </summary>
    Private __UndeterminedTokens As Undetermined() = Nothing
    Public Property UndeterminedTokens As Undetermined()
      Get
        Return __UndeterminedTokens
      End Get
      Private Set(ByVal _value As Undetermined())
        __UndeterminedTokens = _value
      End Set
    End Property

#End Region

#Region "THROWN"

    ''' <summary>
    ''' Friend and Shared: code in this assembly raises the error without building the object
    ''' itself.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _expression As String, ByVal _undeterminedTokens As Undetermined())
      Dim _Exception As New CompilerExpressionHasUndeterminedTokensException(_expression, _undeterminedTokens)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
