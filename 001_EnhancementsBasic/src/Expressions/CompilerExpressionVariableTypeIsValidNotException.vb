' Reports that a variable's type is not acceptable, keeping the expression, the variable, the type
' and the exception that caused the failure. Construction goes through ___Throw, and the cause is
' passed on as the inner exception.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionVariableTypeIsValidNotException
    Inherits CompilerException

#Region "INIT"

    ''' <summary>
    ''' Forwards _innerException to the base, so the underlying error stays reachable through
    ''' InnerException.
    ''' </summary>
    Private Sub New(ByVal _expression As String, ByVal _variable As Variable, ByVal _type As Type, ByVal _innerException As System.Exception)
      MyBase.New(_innerException)
      Expression = _expression
      Variable = _variable
      Type = _type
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

    Private __Variable As Variable = Nothing
    Public Property Variable As Variable
      Get
        Return __Variable
      End Get
      Private Set(ByVal _value As Variable)
        __Variable = _value
      End Set
    End Property

    ''' <summary>
    ''' Holds the Type passed to ___Throw; it is Nothing if the caller passes Nothing.
    ''' </summary>
    Private __Type As Type = Nothing
    Public Property Type As Type
      Get
        Return __Type
      End Get
      Private Set(ByVal _value As Type)
        __Type = _value
      End Set
    End Property

#End Region

#Region "THROWN"

    ''' <summary>
    ''' Argument order matches the constructor; the inner exception comes last and may be Nothing.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _expression As String, ByVal _variable As Variable, ByVal _type As Type, ByVal _innerException As System.Exception)
      Dim _Exception As New CompilerExpressionVariableTypeIsValidNotException(_expression, _variable, _type, _innerException)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
