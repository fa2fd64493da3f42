' Ties one object to a logging Level and an overrides-descendants flag: the base LevelMapping
' takes the level and flag, and the object is stored through a private setter, so the whole
' mapping is fixed once constructed.
Option Explicit On
Option Strict On
Option Infer Off

Namespace Logging

  Public NotInheritable Class LevelMappingInstance
    Inherits LevelMapping

#Region " Fields "

    Private __Instance As Object = Nothing

#End Region

#Region " Constructor "

    Public Sub New(ByVal _instance As Object, ByVal _level As Level, ByVal _overridesDescendants As Boolean)

      MyBase.New(_level, _overridesDescendants)

      Me.Instance = _instance
    End Sub

#End Region

#Region " Properties "

    Public Property Instance() As Object
      Get
        Return Me.__Instance
      End Get
      Private Set(ByVal _value As Object)
        ' The check runs before the store, so the field is assigned only after ___IsNullNot
        ' returns.
        ___Assert.___IsNullNot("Instance._value", _value, True)

        Me.__Instance = _value
      End Set
    End Property

#End Region

  End Class

End Namespace
