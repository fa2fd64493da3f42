' Event data listing variables whose types are needed: the Friend constructor turns each Variable
' token into one entry, in the same order, and the entries' Type values are left for the receiver
' to fill in.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionVariablesTypesRequestEventArgs
    Inherits EventArgs

#Region "INIT"

    Friend Sub New(ByVal _tokens As Variable())
      MyBase.New()
      ' Checked before the loop, so the loop only runs on a list that passed the assertion.
      Assert.IsListFilled(_tokens, "_tokens", True)
      Dim _variables As List(Of CompilerExpressionVariablesTypesRequestEventArgsVariable) = New List(Of CompilerExpressionVariablesTypesRequestEventArgsVariable)()
      For Each _Token In _tokens
        _variables.Add(New CompilerExpressionVariablesTypesRequestEventArgsVariable(_Token))
      Next
      Variables = _variables.ToArray()
    End Sub

#End Region

#Region "PROPERTIES"

    Private __Variables As CompilerExpressionVariablesTypesRequestEventArgsVariable() = New CompilerExpressionVariablesTypesRequestEventArgsVariable() {}
    Public Property Variables As CompilerExpressionVariablesTypesRequestEventArgsVariable()
      Get
        Return __Variables
      End Get
      Private Set(ByVal _value As CompilerExpressionVariablesTypesRequestEventArgsVariable())
        ' The built array goes through the same check again on assignment.
        Assert.IsListFilled(_value, "Variables._value", True)
        __Variables = _value
      End Set
    End Property

#End Region

  End Class

End Namespace
