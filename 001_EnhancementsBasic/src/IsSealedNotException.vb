''' <summary>
''' Exception storing a name for the AssertException base and the inspected System.Type in Object,
''' whose setter is private; the private constructor is used only by ___Throw, which throws at once.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsSealedNotException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String, _
                  ByVal _object As System.Type)
    MyBase.New(_objectName)

    Me.Object = _object

  End Sub


  Private _Object As System.Type = Nothing
  Public Property [Object]() As System.Type
    Get
      Return _Object
    End Get
    Private Set(ByVal _value As System.Type)
      _Object = _value
    End Set
  End Property


  Friend Shared Sub ___Throw(ByVal _objectName As String, _
                             ByVal _object As System.Type)

    Throw New IsSealedNotException(_objectName, _object)

  End Sub

End Class
