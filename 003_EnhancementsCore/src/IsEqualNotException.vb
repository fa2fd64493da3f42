''' <summary>
''' Represents errors that occur when two specified objects are equal.
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsEqualNotException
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
	Friend Sub New(ByVal _objectName As String, ByVal _object As String, ByVal _object2Name As String, ByVal _object2 As String)
		' The name goes to the base constructor and this class keeps no copy of it, so Object
		' holds the first value, not its name.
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
	Public Property [Object]() As String
		Private Set(ByVal value As String)
			' The setter is Private, so these values cannot change once the constructor has
			' run.
			__Object = value
		End Set
		Get
			Return __Object
		End Get
	End Property
	''' <summary>
	''' Field initializers run before the rest of the constructor body, so the constructor
	''' always replaces this Nothing default.
	''' </summary>
	Private __Object As String = Nothing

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
	Public Property Object2() As String
		Private Set(ByVal value As String)
			__Object2 = value
		End Set
		Get
			Return __Object2
		End Get
	End Property
	Private __Object2 As String = Nothing
#End Region

End Class
