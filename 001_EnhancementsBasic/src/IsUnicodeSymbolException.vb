''' <summary>
''' Exception recording a name for the AssertException base and the checked Char in Object; it is
''' built only by ___Throw.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsUnicodeSymbolException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String, _
                  ByVal _object As Char)
    MyBase.New(_objectName)

    Me.Object = _object

  End Sub


  ''' <summary>
  ''' The space default is replaced by the constructor argument in every instance built through
  ''' ___Throw.
  ''' </summary>
  Private _Object As Char = " "C
  Public Property [Object]() As Char
    Get
      Return _Object
    End Get
    Private Set(ByVal _value As Char)
      _Object = _value
    End Set
  End Property


  Friend Shared Sub ___Throw(ByVal _objectName As String, _
                             ByVal _object As Char)

    Throw New IsUnicodeSymbolException(_objectName, _object)

  End Sub

End Class
