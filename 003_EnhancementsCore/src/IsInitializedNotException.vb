''' <summary>
''' Represents errors that occur when a object is initialized.
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsInitializedNotException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	Friend Sub New(ByVal _objectName As String)
		' Only the name is recorded. The class has no properties, so nothing about the
		' object's value travels with the error.
		MyBase.New(_objectName)
	End Sub
#End Region

End Class
