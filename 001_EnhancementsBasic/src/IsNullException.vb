''' <summary>
''' Exception that carries only a name, which is passed to the AssertException base; it is raised
''' through ___Throw.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsNullException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String)
    MyBase.New(_objectName)

  End Sub


  Friend Shared Sub ___Throw(ByVal _objectName As String)

    Throw New IsNullException(_objectName)

  End Sub

End Class
