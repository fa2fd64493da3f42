''' <summary>
''' Represents errors that occur when a path does not contain a invalid character (for the OS where the code is executed).
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsPathPartValidNotException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	''' <param name="_object">Value of the ObjectName parameter.</param>
	Friend Sub New(ByVal _objectName As String, ByVal _object As String)
		' The path part is stored unchanged. Nothing is escaped or trimmed, and Nothing stays
		' Nothing.
		MyBase.New(_objectName)
		Me.Object = _object
	End Sub
#End Region

#Region "        Properties"
	''' <summary>
	''' Gets the value of the ObjectName parameter.
	''' </summary>
	''' <returns>ObjectName parameter.</returns>
	Public Property [Object]() As String
		Private Set(ByVal value As String)
			' The setter is Private, so only the constructor assigns and the reported text
			' cannot change after construction.
			__Object = value
		End Set
		Get
			Return __Object
		End Get
	End Property
	Private __Object As String = Nothing
#End Region

End Class
