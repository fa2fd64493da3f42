' Holds the two settings SingleLineFormatter reads: the Encoding that turns the finished line into
' bytes, UTF-32 by default, and the character written after each field, ';' by default.
Imports Enhancements.Core.Assertions

Imports System.Text


Namespace Logging

    Public NotInheritable Class SingleLineFormatterConfiguration : Inherits FormatterConfiguration

#Region " Properties "

        '** Instances' values
        Private __Encoding As Encoding = Encoding.UTF32
        Private __SeparationCharacter As Char = ";"c

        '** Encoding
        Public Property Encoding() As Encoding
            Get
                ' With the UTF-32 default, each character becomes four bytes, so the formatted
                ' bytes are four times the line length.
                Return Me.__Encoding
            End Get
            Set(ByVal _value As Encoding)

                '** Assert
                ___Assert.___IsNullNot("Encoding._value", _value, True)

                '** Set
                Me.__Encoding = _value

            End Set
        End Property

        '** SeparationCharacter
        Public Property SeparationCharacter() As Char
            Get
                Return Me.__SeparationCharacter
            End Get
            Set(ByVal _value As Char)
                ' Any Char is accepted, including one that also occurs inside field values.
                Me.__SeparationCharacter = _value
            End Set
        End Property

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Keeps the defaults, UTF-32 and ';'.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Assigns through the properties, so a Nothing encoding is checked here as well.
        ''' </summary>
        Public Sub New(ByVal _encoding As Encoding, ByVal _separationCharacter As Char)

            ' Set values
            Me.Encoding = _encoding
            Me.SeparationCharacter = _separationCharacter

        End Sub

#End Region

    End Class

End Namespace
