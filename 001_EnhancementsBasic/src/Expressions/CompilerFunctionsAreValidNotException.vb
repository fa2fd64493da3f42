' Error carrying the set of functions that failed validation together with the exception that
' caused it. It is raised only through ___Throw, which passes the cause on as the inner exception.
Imports System.Diagnostics

Imports Enhancements.Basic.Expressions.Functions

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerFunctionsAreValidNotException
    Inherits CompilerException

#Region "INIT"

    Private Sub New(ByVal _functions As [Function](), ByVal _innerException As System.Exception)
      MyBase.New(_innerException)
      Functions = _functions
    End Sub

#End Region

#Region "PROPERTIES"

    ''' <summary>
    ''' Always overwritten by the constructor; passing Nothing leaves Functions as Nothing.
    ''' </summary>
    Private __Functions As [Function]() = New [Function]() {}
    Public Property Functions As [Function]()
      Get
        Return __Functions
      End Get
      Private Set(ByVal _value As [Function]())
        __Functions = _value
      End Set
    End Property

#End Region

#Region "THROWN"

    Friend Shared Sub ___Throw(ByVal _functions As [Function](), ByVal _innerException As System.Exception)
      Dim _Exception As New CompilerFunctionsAreValidNotException(_functions, _innerException)
      Throw _Exception
    End Sub

#End Region

  End Class

End Namespace
