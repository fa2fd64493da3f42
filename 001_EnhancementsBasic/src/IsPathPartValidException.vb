''' <summary>
''' Exception holding a checked string's name, passed to the AssertException base, and the string
''' itself in Object; it can only be raised through ___Throw because the constructor is private.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsPathPartValidException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String, _
                  ByVal _object As String)
    MyBase.New(_objectName)

    Me.Object = _object

  End Sub


  Private _Object As String = Nothing
  Public Property [Object]() As String
    Get
      Return _Object
    End Get
    Private Set(ByVal _value As String)
      _Object = _value
    End Set
  End Property


  Friend Shared Sub ___Throw(ByVal _objectName As String, _
                             ByVal _object As String)

    Throw New IsPathPartValidException(_objectName, _object)

  End Sub

End Class
