' Error that records an expression and the count of string delimiters found in it when that count
' is not accepted. Only ___Throw can create it.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionStringsDelimitersCountIsValidNotException
    Inherits CompilerException

#Region "INIT"

    ''' <summary>
    ''' Unlike the date-time variant, no expression part is stored here, only the whole expression
    ''' and the count.
    ''' </summary>
    Private Sub New(ByVal _expression As String, ByVal _delimitersCount As Integer)
      MyBase.New()
      Expression = _expression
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

    ''' <summary>
    ''' Nothing assigned to an Integer yields 0, which the constructor replaces.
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

    Friend Shared Sub ___Throw(ByVal _expression As String, ByVal _delimitersCount As Integer)
      Dim _Exception As New CompilerExpressionStringsDelimitersCountIsValidNotException(_expression, _delimitersCount)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
