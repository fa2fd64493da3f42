''' <summary>
''' Exception that stores a name for the AssertException base and the examined string in Object,
''' which is read-only from outside; its private constructor is reached only through ___Throw.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsPathPartValidNotException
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

    Throw New IsPathPartValidNotException(_objectName, _object)

  End Sub

End Class
