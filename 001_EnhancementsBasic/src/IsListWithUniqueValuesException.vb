''' <summary>
''' Exception recording the name of a checked value, handed to the AssertException base, and the
''' IList involved, which is kept in Object and set only inside the class.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsListWithUniqueValuesException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String, _
                  ByVal _object As System.Collections.IList)
    MyBase.New(_objectName)

    Me.Object = _object

  End Sub


  Private _Object As System.Collections.IList = Nothing
  Public Property [Object]() As System.Collections.IList
    Get
      Return _Object
    End Get
    Private Set(ByVal _value As System.Collections.IList)
      _Object = _value
    End Set
  End Property


  ''' <summary>
  ''' The constructor is private, so this is the only way to raise the exception from outside; it
  ''' always throws and never returns.
  ''' </summary>
  Friend Shared Sub ___Throw(ByVal _objectName As String, _
                             ByVal _object As System.Collections.IList)

    Throw New IsListWithUniqueValuesException(_objectName, _object)

  End Sub

End Class
