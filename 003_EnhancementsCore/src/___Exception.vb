' Defines the exceptions thrown by the assertion helpers. Each one derives from an abstract base
' that records the name of the value under test, and some add the values involved. Constructors
' are Friend, so only this assembly can raise them, and no message is passed, which leaves
' Exception's default message.
Imports System

<Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public MustInherit Class AssertException : Inherits Exception
  ''' <summary>
  ''' Name supplied by the caller of the failing assertion, not derived from the value.
  ''' </summary>
  Private __ObjectName As String = Nothing
  Public Property ObjectName As String
    Get
      Return __ObjectName
    End Get
    Private Set(ByVal value As String)
      __ObjectName = value
    End Set
  End Property
  ''' <summary>
  ''' ObjectName is set once here; its setter is private, so it cannot change afterwards.
  ''' </summary>
  Friend Sub New(ByVal _objectName As String)
    Me.ObjectName = _objectName
  End Sub
End Class

<Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class IsArrayEmptyException : Inherits AssertException
  Friend Sub New(ByVal _objectName As String)
    MyBase.New(_objectName)
  End Sub
End Class

<Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class IsArrayEmptyNotException : Inherits AssertException
  ''' <summary>
  ''' Holds the array that unexpectedly had elements, so a handler can inspect it.
  ''' </summary>
  Private __Object As Array = Nothing
  Public Property [Object] As Array
    Get
      Return __Object
    End Get
    Private Set(ByVal value As Array)
      __Object = value
    End Set
  End Property
  Friend Sub New(ByVal _objectName As String, ByVal _object As Array)
    MyBase.New(_objectName)
    Me.Object = _object
  End Sub
End Class

<Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class IsDisposedException : Inherits AssertException
  Friend Sub New(ByVal _objectName As String)
    MyBase.New(_objectName)
  End Sub
End Class

<Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class IsDisposedNotException : Inherits AssertException
  Friend Sub New(ByVal _objectName As String)
    MyBase.New(_objectName)
  End Sub
End Class

<Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class IsEmptyException : Inherits AssertException
  Friend Sub New(ByVal _objectName As String)
    MyBase.New(_objectName)
  End Sub
End Class

<Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class IsEmptyNotException : Inherits AssertException
  Friend Sub New(ByVal _objectName As String)
    MyBase.New(_objectName)
  End Sub
End Class

<Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class IsEqualException : Inherits AssertException
  ''' <summary>
  ''' Keeps both compared strings and the second name, so a handler can show which two values
  ''' matched.
  ''' </summary>
  Private __Object As String = Nothing
  Private __Object2Name As String = Nothing
  Private __Object2 As String = Nothing
  Public Property [Object] As String
    Get
      Return __Object
    End Get
    Private Set(ByVal value As String)
      __Object = value
    End Set
  End Property
  Public Property Object2Name As String
    Get
      Return __Object2Name
    End Get
    Private Set(ByVal value As String)
      __Object2Name = value
    End Set
  End Property
  Public Property Object2 As String
    Get
      Return __Object2
    End Get
    Private Set(ByVal value As String)
      __Object2 = value
    End Set
  End Property
  Friend Sub New(ByVal _objectName As String, _
    ByVal _object As String, _
    ByVal _object2Name As String, _
    ByVal _object2 As String)
    MyBase.New(_objectName)
    Me.Object = _object
    Me.Object2Name = _object2Name
    Me.Object2 = _object2
  End Sub
End Class
