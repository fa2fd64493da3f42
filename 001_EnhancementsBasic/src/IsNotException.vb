''' <summary>
''' Exception describing a failed comparison between two values. The first value's name goes to the
''' AssertException base, while both values and the second name are kept in read-only properties.
''' ___Throw builds and throws it, and is the only way to reach the private constructor.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsNotException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String, _
                  ByVal _object As Object, _
                  ByVal _object2Name As String, _
                  ByVal _object2 As Object)
    MyBase.New(_objectName)

    Me.Object = _object
    ' The base constructor receives only the first name, so the second name is kept only here, in
    ' Object2Name.
    Object2Name = _object2Name
    Object2 = _object2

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


  Private _Object2Name As String = Nothing
  Public Property Object2Name() As String
    Get
      Return _Object2Name
    End Get
    Private Set(ByVal _value As String)
      _Object2Name = _value
    End Set
  End Property


  Private _Object2 As Object = Nothing
  Public Property Object2() As Object
    Get
      Return _Object2
    End Get
    Private Set(ByVal _value As Object)
      _Object2 = _value
    End Set
  End Property


  Friend Shared Sub ___Throw(ByVal _objectName As String, _
                             ByVal _object As Object, _
                             ByVal _object2Name As String, _
                             ByVal _object2 As Object)

    Throw New IsNotException(_objectName, _object, _object2Name, _object2)

  End Sub

End Class
