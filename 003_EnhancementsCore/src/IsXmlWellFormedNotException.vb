''' <summary>
''' Represents errors that occur when a Xml content is well-formed,
''' but should not be well-formed.
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsXmlWellFormedNotException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	''' <param name="_object">Value of the ObjectName parameter.</param>
	Friend Sub New(ByVal _objectName As String, ByVal _object As Byte())
		' The XML is held as raw bytes, and no encoding is applied or checked here.
		MyBase.New(_objectName)
		Me.Object = _object
	End Sub
#End Region

#Region "        Properties"
	''' <summary>
	''' Gets the value of the ObjectName parameter.
	''' </summary>
	''' <returns>ObjectName parameter.</returns>
	Public Property [Object]() As Byte()
		Private Set(ByVal value As Byte())
			' The array is stored by reference, not copied, so later changes by the caller
			' show through. A Nothing argument replaces the empty default.
			__Object = value
		End Set
		Get
			Return __Object
		End Get
	End Property
	Private __Object As Byte() = Array.CreateInstance(GetType(Byte), 0)
#End Region

End Class
