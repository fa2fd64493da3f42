''' <summary>
''' Exception carrying a name for the AssertException base plus the XML bytes and schema bytes,
''' readable through ObjectXml and ObjectXmlSchema; it is created and thrown only through ___Throw.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsXmlValidNotException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String, _
                  ByVal _objectXml As Byte(), _
                  ByVal _objectXmlSchema As Byte())
    MyBase.New(_objectName)

    ' Each property is set from its own argument, overwriting its empty-array default, even when
    ' the argument is Nothing.
    ObjectXml = _objectXml
    ObjectXmlSchema = _objectXmlSchema

  End Sub


  Private _ObjectXml As Byte() = New Byte() {}
  Public Property ObjectXml() As Byte()
    Get
      Return _ObjectXml
    End Get
    Private Set(ByVal _value As Byte())
      _ObjectXml = _value
    End Set
  End Property


  Private _ObjectXmlSchema As Byte() = New Byte() {}
  Public Property ObjectXmlSchema() As Byte()
    Get
      Return _ObjectXmlSchema
    End Get
    Private Set(ByVal _value As Byte())
      _ObjectXmlSchema = _value
    End Set
  End Property


  Friend Shared Sub ___Throw(ByVal _objectName As String, _
                             ByVal _objectXml As Byte(), _
                             ByVal _objectXmlSchema As Byte())

    Throw New IsXmlValidNotException(_objectName, _objectXml, _objectXmlSchema)

  End Sub

End Class
