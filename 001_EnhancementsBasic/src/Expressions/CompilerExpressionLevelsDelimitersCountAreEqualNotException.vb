' Error carrying an expression with the counts of its opening and closing level delimiters when
' they differ. The constructor is private, so ___Throw supplies all three values at once, and the
' properties can't be changed afterwards.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionLevelsDelimitersCountAreEqualNotException
    Inherits CompilerException

#Region "INIT"

    ''' <summary>
    ''' The counts are stored as given; nothing here checks that they really differ, so the caller
    ''' decides when to raise this.
    ''' </summary>
    Private Sub New(ByVal _expression As String, ByVal _delimitersBeginCount As Integer, ByVal _delimitersEndCount As Integer)
      MyBase.New()
      Expression = _expression
      DelimitersBeginCount = _delimitersBeginCount
      DelimitersEndCount = _delimitersEndCount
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
    ''' Integer default of 0; always overwritten by the constructor.
    ''' </summary>
    Private __DelimitersBeginCount As Integer = Nothing
    Public Property DelimitersBeginCount As Integer
      Get
        Return __DelimitersBeginCount
      End Get
      Private Set(ByVal _value As Integer)
        __DelimitersBeginCount = _value
      End Set
    End Property

    Private __DelimitersEndCount As Integer = Nothing
    Public Property DelimitersEndCount As Integer
      Get
        Return __DelimitersEndCount
      End Get
      Private Set(ByVal _value As Integer)
        __DelimitersEndCount = _value
      End Set
    End Property

#End Region

#Region "THROWN"

    ''' <summary>
    ''' Argument order is expression, begin count, end count; swapping the two integers would still
    ''' compile, so callers must keep that order.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _expression As String, ByVal _delimitersBeginCount As Integer, ByVal _delimitersEndCount As Integer)
      Dim _Exception As New CompilerExpressionLevelsDelimitersCountAreEqualNotException(_expression, _delimitersBeginCount, _delimitersEndCount)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
