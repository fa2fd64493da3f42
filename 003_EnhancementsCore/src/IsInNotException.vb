''' <summary>
''' Represents errors that occur when a string is part of a specified group of character or other strings.
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsInNotException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	''' <param name="_object">Value of the ObjectName parameter.</param>
	''' <param name="_objectCharacter">Value of the ObjectCharacter parameter.</param>
	Friend Sub New(ByVal _objectName As String, ByVal _object As String, ByVal _objectCharacter As Char)
		' This overload fills ObjectCharacter and leaves ObjectArray at its empty default.
		MyBase.New(_objectName)
		Me.Object = _object
		Me.ObjectCharacter = _objectCharacter
	End Sub

	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	''' <param name="_object">Value of the ObjectName parameter.</param>
	''' <param name="_objectArray">Value of the ObjectArray parameter.</param>
	Friend Sub New(ByVal _objectName As String, ByVal _object As String, ByVal _objectArray As String())
		' This overload fills ObjectArray and leaves ObjectCharacter at its space default. A
		' space in ObjectCharacter therefore does not by itself show which overload ran.
		MyBase.New(_objectName)
		Me.Object = _object
		Me.ObjectArray = _objectArray
	End Sub
#End Region

#Region "        Properties"
	''' <summary>
	''' Gets the value of the ObjectName parameter.
	''' </summary>
	''' <returns>ObjectName parameter.</returns>
	Public Property [Object]() As String
		Private Set(ByVal value As String)
			__Object = value
		End Set
		Get
			Return __Object
		End Get
	End Property
	Private __Object As String = Nothing

	''' <summary>
	''' Gets the value of the ObjectCharacter parameter.
	''' </summary>
	''' <returns>ObjectCharacter parameter.</returns>
	Public Property ObjectCharacter() As Char
		Private Set(ByVal value As Char)
			__ObjectCharacter = value
		End Set
		Get
			Return __ObjectCharacter
		End Get
	End Property
	Private __ObjectCharacter As Char = " "c

	''' <summary>
	''' Gets the value of the ObjectArray parameter.
	''' </summary>
	''' <returns>ObjectArray parameter.</returns>
	Public Property ObjectArray() As String()
		Private Set(ByVal value As String())
			' The array is stored by reference, not copied, so later changes by the caller
			' show through here. A Nothing argument replaces the empty default.
			__ObjectArray = value
		End Set
		Get
			Return __ObjectArray
		End Get
	End Property
	''' <summary>
	''' This relies on Option Strict Off, because the Array returned by CreateInstance narrows
	''' to String().
	''' </summary>
	Private __ObjectArray As String() = Array.CreateInstance(GetType(String), 0)
#End Region

End Class
