' Reports a token whose type is not valid inside a subexpression, storing the token and a Type
' rather than an expression string. Only ___Throw creates it.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionSubexpressionTokenTypeIsValidNotException
    Inherits CompilerException

#Region "INIT"

    ''' <summary>
    ''' Unlike most sibling errors there is no Expression property; the token itself is the only
    ''' context.
    ''' </summary>
    Private Sub New(ByVal _token As Token, ByVal _tokenType As Type)
      MyBase.New()
      Token = _token
      TokenType = _tokenType
    End Sub

#End Region

#Region "PROPERTIES"

    Private __Token As Token = Nothing
    Public Property Token As Token
      Get
        Return __Token
      End Get
      Private Set(ByVal _value As Token)
        __Token = _value
      End Set
    End Property

    ''' <summary>
    ''' A System.Type value, not a token; the constructor always assigns it, even when Nothing is
    ''' passed.
    ''' </summary>
    Private __TokenType As Type = Nothing
    Public Property TokenType As Type
      Get
        Return __TokenType
      End Get
      Private Set(ByVal _value As Type)
        __TokenType = _value
      End Set
    End Property

#End Region

#Region "THROWN"

    Friend Shared Sub ___Throw(ByVal _token As Token, ByVal _tokenType As Type)
      Dim _Exception As New CompilerExpressionSubexpressionTokenTypeIsValidNotException(_token, _tokenType)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
