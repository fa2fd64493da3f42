' One entry in the variable-type request: Name is copied from the token's expression part and
' stays fixed, while Type has a public setter so the receiver can supply it.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public NotInheritable Class CompilerExpressionVariablesTypesRequestEventArgsVariable

#Region "INIT"

    Friend Sub New(ByVal _token As Variable)
      MyBase.New()
      Assert.IsNullNot(_token, "_token", True)
      Name = _token.ExpressionPart
      ' Nothing means no type has been supplied yet.
      Type = Nothing
    End Sub

#End Region

#Region "PROPERTIES"

    Private __Name As String = Nothing
    Public Property Name As String
      Get
        Return __Name
      End Get
      Private Set(ByVal _value As String)
        __Name = _value
      End Set
    End Property

    Private __Type As Type = Nothing
    Public Property Type As Type
      Get
        Return __Type
      End Get
      Set(ByVal _value As Type)
        __Type = _value
      End Set
    End Property

#End Region

  End Class

End Namespace
