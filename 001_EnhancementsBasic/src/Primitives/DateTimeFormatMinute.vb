' Renders the minute of a Date as text, optionally left-padded to two characters, and converts
' that setting to and from an expression string. ExpressionBuild writes the padding flag and
' character in the layout ___RegularExpression matches. TryParse reads that layout back through
' the two-argument constructor, so an instance survives a round trip. Format uses only the minute
' and the two padding properties.
Imports System.Globalization
Imports System.Text.RegularExpressions

Imports Enhancements.Basic.Exceptions

Namespace Primitives

    ''' <summary>
    ''' Represents a minute date time format.
    ''' </summary>
    <Serializable> _
<DebuggerStepThrough> _
Public NotInheritable Class DateTimeFormatMinute
        Inherits DateTimeFormat

#Region "Formats"

        ''' <summary>
        ''' Group 1 captures the flag and group 2 exactly one padding character. Only lowercase true
        ''' and false are listed, which is why ExpressionBuild lowercases the flag. The dot does not
        ''' match a line feed, so a line-feed padding character cannot round-trip.
        ''' </summary>
        Friend Const ___RegularExpression As String = "^{minute:paddingUse=(true|false);paddingCharacter=(.);}$"

#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal _paddingUse As Boolean, ByVal _paddingCharacter As Char)
            MyBase.New()
            Me.PaddingUse = _paddingUse
            Me.PaddingCharacter = _paddingCharacter
        End Sub

        ''' <summary>
        ''' Defaults, kept by the parameterless constructor: no padding, with a space ready as the
        ''' padding character.
        ''' </summary>
        Private __PaddingUse As Boolean = False

        Public Property PaddingUse() As Boolean
            Get
                Return Me.__PaddingUse
            End Get
            Set(ByVal value As Boolean)
                Me.__PaddingUse = value
            End Set
        End Property

        Private __PaddingCharacter As Char = " "c

        Public Property PaddingCharacter() As Char
            Get
                Return Me.__PaddingCharacter
            End Get
            Set(ByVal value As Char)
                Me.__PaddingCharacter = value
            End Set
        End Property

        Public Overrides Function ExpressionBuild() As String
            Dim _result As Text.StringBuilder = New Text.StringBuilder(String.Empty)
            _result.Append("{"c)
            _result.Append("minute")
            _result.Append(":"c)
            _result.Append("paddingUse")
            _result.Append("="c)
            _result.Append(Me.PaddingUse.ToString.ToLowerInvariant)
            _result.Append(";"c)
            _result.Append("paddingCharacter")
            _result.Append("="c)
            _result.Append(Me.PaddingCharacter)
            _result.Append(";"c)
            _result.Append("}"c)
            Return _result.ToString
        End Function

        Public Overrides Function Format(ByVal _value As Date) As String

            Dim _result As String = String.Empty

            'Minute part
            _result = _value.Minute.ToString(CultureInfo.InvariantCulture)
            ' Only a single-digit minute gets padded: with '0', minute 7 becomes 07, while 45 is
            ' returned as is.
            If (Me.PaddingUse And (_result.Length = 1)) Then _result = Me.PaddingCharacter & _result

            Return _result

        End Function

        Public Shared Function TryParse(ByVal _expression As String, ByRef _result As DateTimeFormatMinute) As Boolean

            Dim _outcome As Boolean = False

            ' Any exception in the Try is swallowed, whether it comes from the assertion, a
            ' missing match, Boolean.Parse or the constructor. Failure shows only as False with
            ' _result set to Nothing.
            Try

                'Assert: Pre-conditions

                Assert.IsInRegularExpression(_expression, "_expression", ___RegularExpression, True)

                'Declare: Temporary variables
                Dim _paddingUse As Boolean = Boolean.Parse(Regex.Matches(_expression, ___RegularExpression)(0).Groups(1).Value)
                Dim _paddingCharacter As Char = CChar(Regex.Matches(_expression, ___RegularExpression)(0).Groups(2).Value)

                'Set: Result
                _result = New DateTimeFormatMinute(_paddingUse, _paddingCharacter)

                'Set: Outcome
                _outcome = True

            Catch

                _result = Nothing

            End Try

            Return _outcome

        End Function

    End Class

End Namespace
