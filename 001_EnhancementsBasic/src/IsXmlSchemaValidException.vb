''' <summary>
''' Exception recording a name for the AssertException base and a byte array in Object; it is raised
''' only through ___Throw.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsXmlSchemaValidException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String, _
                  ByVal _object As Byte())
    MyBase.New(_objectName)

    Me.Object = _object

  End Sub


  ''' <summary>
  ''' This begins as an empty array, but the constructor always overwrites it, even when given
  ''' Nothing.
  ''' </summary>
  Private _Object As Byte() = New Byte() {}
  Public Property [Object]() As Byte()
    Get
      Return _Object
    End Get
    Private Set(ByVal _value As Byte())
      _Object = _value
    End Set
  End Property


  Friend Shared Sub ___Throw(ByVal _objectName As String, _
                             ByVal _object As Byte())

    Throw New IsXmlSchemaValidException(_objectName, _object)

  End Sub

End Class
