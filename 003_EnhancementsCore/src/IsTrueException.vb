''' <summary>
''' Represents errors that occur when a condition is True.
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsTrueException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	Friend Sub New(ByVal _objectName As String)
		' Only the name is passed on. The class adds no properties, so the tested condition is
		' not kept.
		MyBase.New(_objectName)
	End Sub
#End Region

End Class
