''' <summary>
''' Represents errors that occur when an object is of a specified class type.
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsNotException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	''' <param name="_object">Value of the ObjectName parameter.</param>
	''' <param name="_object2Name">Name of the second object instance that cause the error.</param>
	''' <param name="_object2">Value of the ObjectName2 parameter.</param>
	Friend Sub New(ByVal _objectName As String, ByVal _object As Object, ByVal _object2Name As String, ByVal _object2 As Object)
		' The name goes to the base constructor. This class stores only the two values and the
		' second name.
		MyBase.New(_objectName)
		Me.Object = _object
		Me.Object2Name = _object2Name
		Me.Object2 = _object2
	End Sub
#End Region

#Region "        Properties"
	''' <summary>
	''' Gets the value of the ObjectName parameter.
	''' </summary>
	''' <returns>ObjectName parameter.</returns>
	Public Property [Object]() As Object
		Private Set(ByVal value As Object)
			' The setter is Private and the class is NotInheritable, so the constructor is the
			' only writer and the values stay as they were passed.
			__Object = value
		End Set
		Get
			Return __Object
		End Get
	End Property
	''' <summary>
	''' Because the type is Object, value types passed in are boxed and Nothing is stored as
	''' Nothing. The constructor always overwrites this default.
	''' </summary>
	Private __Object As Object = Nothing

	''' <summary>
	''' Gets the value of the ObjectName2 parameter.
	''' </summary>
	''' <returns>ObjectName2 parameter.</returns>
	Public Property Object2Name() As String
		Private Set(ByVal value As String)
			__Object2Name = value
		End Set
		Get
			Return __Object2Name
		End Get
	End Property
	Private __Object2Name As String = Nothing

	''' <summary>
	''' Gets the value of the Object2 parameter.
	''' </summary>
	''' <returns>Object2 parameter.</returns>
	Public Property Object2() As Object
		Private Set(ByVal value As Object)
			__Object2 = value
		End Set
		Get
			Return __Object2
		End Get
	End Property
	Private __Object2 As Object = Nothing
#End Region

End Class
