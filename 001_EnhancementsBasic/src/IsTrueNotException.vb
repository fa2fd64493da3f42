''' <summary>
''' Exception that passes only a name to the AssertException base and is built and thrown solely
''' through ___Throw.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsTrueNotException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String)
    MyBase.New(_objectName)

  End Sub


  Friend Shared Sub ___Throw(ByVal _objectName As String)

    Throw New IsTrueNotException(_objectName)

  End Sub

End Class
