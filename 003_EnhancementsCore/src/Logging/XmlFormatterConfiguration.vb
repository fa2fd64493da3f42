' Holds the settings for XML formatting: the text encoding, whether indentation is used, the
' indentation width and the indentation character, which default to UTF32, on, 4 and a space. Each
' setter passes its value to an ___Assert check before storing it in the backing field. The
' four-argument constructor assigns through those setters, so both ways of configuring meet the
' same checks.
Imports Enhancements.Core.Logging
Imports Enhancements.Core.IO

Namespace Logging

	Public NotInheritable Class XmlFormatterConfiguration
		Inherits FormatterConfiguration

#Region "Construction"
		''' <summary>Initializes a new instance of the <see cref='XmlFormatterConfiguration' /> class.</summary>
		Public Sub New( )
			MyBase.New( )
		End Sub
		''' <summary>Initializes a new instance of the <see cref='XmlFormatterConfiguration' /> class.</summary>
		Public Sub New( _
		  ByVal _encoding As System.Text.Encoding, _
		  ByVal _indentationUse As Boolean, _
		  ByVal _indentationLength As Integer, _
		  ByVal _indentationCharacter As Char)
			MyBase.New( )
			' Assigning through the properties rather than the fields makes the arguments meet
			' each setter's ___Assert check.
			Me.Encoding = _encoding
			Me.IndentationUse = _indentationUse
			Me.IndentationLength = _indentationLength
			Me.IndentationCharacter = _indentationCharacter
		End Sub
#End Region

#Region "Formatter Properties"
		Private __Encoding As System.Text.Encoding = System.Text.Encoding.UTF32
		''' <summary>Gets or sets...</summary>
		Public Property Encoding As System.Text.Encoding
			Get
				Return __Encoding
			End Get
			Set(ByVal _value As System.Text.Encoding)
				___Assert.___IsNullNot( "Encoding._value", _value, True )
				__Encoding = _value
			End Set
		End Property

		Private __IndentationUse As Boolean = True
		''' <summary>Gets or sets...</summary>
		Public Property IndentationUse As Boolean
			Get
				Return __IndentationUse
			End Get
			Set(ByVal _value As Boolean)
				__IndentationUse = _value
			End Set
		End Property

		Private __IndentationLength As Integer = 4
		''' <summary>Gets or sets...</summary>
		Public Property IndentationLength As Integer
			Get
				Return __IndentationLength
			End Get
			Set(ByVal _value As Integer)
				' The bounds given are 0 and Int32.MaxValue, so the check is aimed at negative
				' widths.
				___Assert.___IsInRange( "IndentationLength._value", _value, 0, Int32.MaxValue, True )
				__IndentationLength = _value
			End Set
		End Property

		Private __IndentationCharacter As Char = " "c
		''' <summary>Gets or sets...</summary>
		Public Property IndentationCharacter As Char
			Get
				Return __IndentationCharacter
			End Get
			Set(ByVal _value As Char)
				' The check passes only characters that count as Unicode white space.
				___Assert.___IsUnicodeWhiteSpace( "IndentationCharacter._value", _value, True )
				__IndentationCharacter = _value
			End Set
		End Property
#End Region

	End Class

End Namespace
