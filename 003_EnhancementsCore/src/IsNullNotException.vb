''' <summary>
''' Represents errors that occur when an object is neither Nothing in the .NET environment nor [DBNull] in the database environment.
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsNullNotException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	''' <param name="_object">Value of the ObjectName parameter.</param>
	Friend Sub New(ByVal _objectName As String, ByVal _object As Object)
		' The value is kept as Object, so value types are boxed and references are stored as
		' references, not copies.
		MyBase.New(_objectName)
		Me.Object = _object
	End Sub
#End Region

#Region "        Properties"
	''' <summary>
	''' Gets the value of the ObjectName parameter.
	''' </summary>
	''' <returns>ObjectName parameter.</returns>
	Public Property [Object]() As Object
		Private Set(ByVal value As Object)
			' The setter is Private, so only the constructor assigns and the reported value
			' cannot be replaced after construction.
			__Object = value
		End Set
		Get
			Return __Object
		End Get
	End Property
	Private __Object As Object = Nothing
#End Region

End Class
