' Carries an expression, the failing part and a delimiter count out of the compiler when a
' date-time's delimiters are counted wrong. The private constructor leaves ___Throw as the single
' way in, and the properties are read-only from outside.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionDateTimesDelimitersCountIsValidNotException
    Inherits CompilerException

#Region "INIT"

    Private Sub New(ByVal _expression As String, ByVal _expressionPart As String, ByVal _delimitersCount As Integer)
      MyBase.New()
      Expression = _expression
      ExpressionPart = _expressionPart
      DelimitersCount = _delimitersCount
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

    ''' <summary>
    ''' Nothing on an Integer means 0; the constructor always overwrites it with the count it is
    ''' given.
    ''' </summary>
    Private __DelimitersCount As Integer = Nothing
    Public Property DelimitersCount As Integer
      Get
        Return __DelimitersCount
      End Get
      Private Set(ByVal _value As Integer)
        __DelimitersCount = _value
      End Set
    End Property

#End Region

#Region "THROWN"

    ''' <summary>
    ''' Creates and throws in one call, so code after a call to it never runs; Friend limits raising
    ''' it to this assembly.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _expression As String, ByVal _expressionPart As String, ByVal _delimitersCount As Integer)
      Dim _Exception As New CompilerExpressionDateTimesDelimitersCountIsValidNotException(_expression, _expressionPart, _delimitersCount)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
