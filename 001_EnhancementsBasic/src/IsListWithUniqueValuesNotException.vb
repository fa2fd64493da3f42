''' <summary>
''' Exception carrying the name of a checked value, passed to the AssertException base, plus the
''' IList that was examined, which can be read through Object but set only inside the class.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsListWithUniqueValuesNotException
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
  ''' Builds and throws in one step; because the constructor is private, this Friend method is the
  ''' only way in from outside the class.
  ''' </summary>
  Friend Shared Sub ___Throw(ByVal _objectName As String, _
                             ByVal _object As System.Collections.IList)

    Throw New IsListWithUniqueValuesNotException(_objectName, _object)

  End Sub

End Class
