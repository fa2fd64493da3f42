''' <summary>
''' Exception holding a checked value's name, given to the AssertException base, and the value
''' itself in Object; ___Throw constructs and throws it.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsNullNotException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String, _
                  ByVal _object As Object)
    MyBase.New(_objectName)

    Me.Object = _object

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


  ''' <summary>
  ''' Because the constructor is private, this is the only way to raise the exception.
  ''' </summary>
  Friend Shared Sub ___Throw(ByVal _objectName As String, _
                             ByVal _object As Object)

    Throw New IsNullNotException(_objectName, _object)

  End Sub

End Class
