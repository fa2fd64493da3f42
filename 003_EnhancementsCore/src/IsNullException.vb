''' <summary>
''' Represents errors that occur when an object is Nothing in the .NET environment or [DBNull] in the database environment.
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsNullException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	Friend Sub New(ByVal _objectName As String)
		' This class stores no value of its own. The name passed to the base constructor is
		' all it adds.
		MyBase.New(_objectName)
	End Sub
#End Region

End Class
