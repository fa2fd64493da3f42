''' <summary>
''' Exception holding just a name for the AssertException base; it is created and thrown only
''' through ___Throw.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsTrueException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String)
    MyBase.New(_objectName)

  End Sub


  Friend Shared Sub ___Throw(ByVal _objectName As String)

    Throw New IsTrueException(_objectName)

  End Sub

End Class
