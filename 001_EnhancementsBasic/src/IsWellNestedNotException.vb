''' <summary>
''' Exception holding a name for the AssertException base together with the checked string and its
''' level prefix and level suffix, each in its own property with a private setter. The constructor
''' is private, so ___Throw, which forwards all four arguments in order and throws, is the only way
''' in.
''' </summary>
<Serializable, DebuggerStepThrough()> _
Public NotInheritable Class IsWellNestedNotException
  Inherits AssertException


  Private Sub New(ByVal _objectName As String, _
                  ByVal _object As String, _
                  ByVal _objectLevelPrefix As String, _
                  ByVal _objectLevelSuffix As String)
    MyBase.New(_objectName)

    Me.Object = _object
    ' The prefix and suffix are copied in argument order without validation, so swapping them at
    ' the call site would swap the two properties.
    ObjectLevelPrefix = _objectLevelPrefix
    ObjectLevelSuffix = _objectLevelSuffix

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


  Private _ObjectLevelPrefix As String = Nothing
  Public Property ObjectLevelPrefix() As String
    Get
      Return _ObjectLevelPrefix
    End Get
    Private Set(ByVal _value As String)
      _ObjectLevelPrefix = _value
    End Set
  End Property


  Private _ObjectLevelSuffix As String = Nothing
  Public Property ObjectLevelSuffix() As String
    Get
      Return _ObjectLevelSuffix
    End Get
    Private Set(ByVal _value As String)
      _ObjectLevelSuffix = _value
    End Set
  End Property


  Friend Shared Sub ___Throw(ByVal _objectName As String, _
                             ByVal _object As String, _
                             ByVal _objectLevelPrefix As String, _
                             ByVal _objectLevelSuffix As String)

    Throw New IsWellNestedNotException(_objectName, _object, _objectLevelPrefix, _objectLevelSuffix)

  End Sub

End Class
