' Reports a root token whose type is not accepted, together with the expression it came from.
' Instances come only from ___Throw, and both properties have private setters.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionRootTokenTypeIsValidNotException
    Inherits CompilerException

#Region "INIT"

    Private Sub New(ByVal _expression As String, ByVal _rootToken As Token)
      MyBase.New()
      Expression = _expression
      RootToken = _rootToken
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
    ''' Holds the single offending token; unlike most sibling errors it stores one Token rather than
    ''' an array.
    ''' </summary>
    Private __RootToken As Token = Nothing
    Public Property RootToken As Token
      Get
        Return __RootToken
      End Get
      Private Set(ByVal _value As Token)
        __RootToken = _value
      End Set
    End Property

#End Region

#Region "THROWN"

    ''' <summary>
    ''' Throws at once; a caller never gets past this call.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _expression As String, ByVal _rootToken As Token)
      Dim _Exception As New CompilerExpressionRootTokenTypeIsValidNotException(_expression, _rootToken)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
