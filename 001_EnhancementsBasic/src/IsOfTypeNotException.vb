''' <summary>
''' Exception for a type check that keeps the value's name in the AssertException base, the value in
''' Object, and the type or types it was compared against. The ___Throw overloads choose between the
''' single-Type constructor, which sets ObjectType, and the array constructor, which sets
''' ObjectTypeArray.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsOfTypeNotException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String, _
                  ByVal _object As Object, _
                  ByVal _objectType As System.Type)
    MyBase.New(_objectName)

    Me.Object = _object
    ObjectType = _objectType

  End Sub


  ''' <summary>
  ''' After this constructor ObjectType is still Nothing, and after the other one ObjectTypeArray is
  ''' still empty, so only the property that matches the chosen overload is set.
  ''' </summary>
  Private Sub New(ByVal _objectName As String, _
                  ByVal _object As Object, _
                  ByVal _objectTypeArray As System.Type())
    MyBase.New(_objectName)

    Me.Object = _object
    ObjectTypeArray = _objectTypeArray

  End Sub


  Private _Object As Object = Nothing
  Public Property [Object]() As Object
    Get
      Return _Object
    End Get
    Private Set(ByVal _value As Object)
      _Object = _value
    End Set
  End Property


  Private _ObjectType As System.Type = Nothing
  Public Property ObjectType() As System.Type
    Get
      Return _ObjectType
    End Get
    Private Set(ByVal _value As System.Type)
      _ObjectType = _value
    End Set
  End Property


  ''' <summary>
  ''' The default is an empty array, not Nothing, unless the array constructor is handed Nothing.
  ''' </summary>
  Private _ObjectTypeArray As System.Type() = New System.Type() {}
  Public Property ObjectTypeArray() As System.Type()
    Get
      Return _ObjectTypeArray
    End Get
    Private Set(ByVal _value As System.Type())
      _ObjectTypeArray = _value
    End Set
  End Property


  Friend Shared Sub ___Throw(ByVal _objectName As String, _
                             ByVal _object As Object, _
                             ByVal _objectType As System.Type)

    Throw New IsOfTypeNotException(_objectName, _object, _objectType)

  End Sub


  Friend Shared Sub ___Throw(ByVal _objectName As String, _
                             ByVal _object As Object, _
                             ByVal _objectTypeArray As System.Type())

    Throw New IsOfTypeNotException(_objectName, _object, _objectTypeArray)

  End Sub

End Class
