''' <summary>
''' Represents errors that occur when a big integral number does not falls within a specified range.
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsInRangeException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	''' <param name="_object">Value of the ObjectName parameter.</param>
	''' <param name="_objectMinimum">Value of the ObjectMinimum parameter.</param>
	''' <param name="_objectMaximum">Value of the ObjectMaximum parameter.</param>
	Friend Sub New(ByVal _objectName As String, ByVal _object As Long, ByVal _objectMinimum As Long, ByVal _objectMaximum As Long)
		' The constructor does not check that ObjectMinimum is at most ObjectMaximum. All
		' three values are kept exactly as passed.
		MyBase.New(_objectName)
		' Smaller integral arguments widen to Long, so an Integer 15 is stored as 15L.
		Me.Object = _object
		Me.ObjectMinimum = _objectMinimum
		Me.ObjectMaximum = _objectMaximum
	End Sub
#End Region

#Region "        Properties"
	''' <summary>
	''' Gets the value of the ObjectName parameter.
	''' </summary>
	''' <returns>ObjectName parameter.</returns>
	Public Property [Object]() As Long
		Private Set(ByVal value As Long)
			__Object = value
		End Set
		Get
			Return __Object
		End Get
	End Property
	''' <summary>
	''' Nothing for a Long is 0. The constructor always overwrites this default, so a 0 here is
	''' a value that was actually passed.
	''' </summary>
	Private __Object As Long = Nothing

	''' <summary>
	''' Gets the value of the ObjectMinimum parameter.
	''' </summary>
	''' <returns>ObjectMinimum parameter.</returns>
	Public Property ObjectMinimum() As Long
		Private Set(ByVal value As Long)
			__ObjectMinimum = value
		End Set
		Get
			Return __ObjectMinimum
		End Get
	End Property
	Private __ObjectMinimum As Long = Nothing

	''' <summary>
	''' Gets the value of the ObjectMaximum parameter.
	''' </summary>
	''' <returns>ObjectMaximum parameter.</returns>
	Public Property ObjectMaximum() As Long
		Private Set(ByVal value As Long)
			__ObjectMaximum = value
		End Set
		Get
			Return __ObjectMaximum
		End Get
	End Property
	Private __ObjectMaximum As Long = Nothing
#End Region

End Class
