''' <summary>
''' Represents errors that occur when an object is different from a specified class type in the .NET environment.
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsOfTypeNotException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	''' <param name="_object">Value of the ObjectName parameter.</param>
	''' <param name="_objectType">Value of the ObjectType parameter.</param>
	Friend Sub New(ByVal _objectName As String, ByVal _object As Object, ByVal _objectType As Type)
		' This overload fills ObjectType and leaves ObjectTypeArray at its empty default.
		MyBase.New(_objectName)
		Me.Object = _object
		Me.ObjectType = _objectType
	End Sub

	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	''' <param name="_object">Value of the ObjectName parameter.</param>
	''' <param name="_objectTypeArray">Value of the ObjectTypeArray parameter.</param>
	Friend Sub New(ByVal _objectName As String, ByVal _object As Object, ByVal _objectTypeArray As Type())
		' This overload fills ObjectTypeArray and leaves ObjectType as Nothing. A Nothing
		' ObjectType therefore points to this overload, unless Nothing was passed to the other
		' one.
		MyBase.New(_objectName)
		Me.Object = _object
		Me.ObjectTypeArray = _objectTypeArray
	End Sub
#End Region

#Region "        Properties"
	''' <summary>
	''' Gets the value of the ObjectName parameter.
	''' </summary>
	''' <returns>ObjectName parameter.</returns>
	Public Property [Object]() As Object
		Private Set(ByVal value As Object)
			__Object = value
		End Set
		Get
			Return __Object
		End Get
	End Property
	Private __Object As Object = Nothing

	''' <summary>
	''' Gets the value of the ObjectType parameter.
	''' </summary>
	''' <returns>ObjectType parameter.</returns>
	Public Property ObjectType() As Type
		Private Set(ByVal value As Type)
			__ObjectType = value
		End Set
		Get
			Return __ObjectType
		End Get
	End Property
	Private __ObjectType As Type = Nothing

	''' <summary>
	''' Gets the value of the ObjectTypeArray parameter.
	''' </summary>
	''' <returns>ObjectTypeArray parameter.</returns>
	Public Property ObjectTypeArray() As Type()
		Private Set(ByVal value As Type())
			' The array is stored by reference, not copied. A Nothing argument replaces the
			' empty default.
			__ObjectTypeArray = value
		End Set
		Get
			Return __ObjectTypeArray
		End Get
	End Property
	''' <summary>
	''' This relies on Option Strict Off, because the Array returned by CreateInstance narrows
	''' to Type().
	''' </summary>
	Private __ObjectTypeArray As Type() = Array.CreateInstance(GetType(Type), 0)
#End Region

End Class
