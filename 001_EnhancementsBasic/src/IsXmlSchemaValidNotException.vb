''' <summary>
''' Exception storing a name in the AssertException base and the examined bytes in Object; the
''' private constructor is reached only by ___Throw.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsXmlSchemaValidNotException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String, _
                  ByVal _object As Byte())
    MyBase.New(_objectName)

    Me.Object = _object

  End Sub


  ''' <summary>
  ''' The empty-array default is always replaced by the constructor argument, which may be Nothing.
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

    Throw New IsXmlSchemaValidNotException(_objectName, _object)

  End Sub

End Class
