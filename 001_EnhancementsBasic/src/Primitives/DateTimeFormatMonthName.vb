' Renders the localized name of a Date's month, full or abbreviated, in lower, title or upper
' case, and converts those settings to and from an expression string. Format looks the name up in
' the Culture's month-name tables, then recases it with that same culture's TextInfo.
' ExpressionBuild writes the culture name and the lowercased enum names in the layout
' ___RegularExpression matches. TryParse turns them back into a CultureInfo and two enum values
' for the three-argument constructor.
Imports System.Globalization
Imports System.Text.RegularExpressions

Imports Enhancements.Basic.Exceptions

Namespace Primitives

    ''' <summary>
    ''' Represents a month name date time format.
    ''' </summary>
    <Serializable> _
    <DebuggerStepThrough> _
    Public NotInheritable Class DateTimeFormatMonthName
        Inherits DateTimeFormat

#Region "Formats"

        ''' <summary>
        ''' Group 1 is the culture name, group 2 the length and group 3 the casing. The greedy group
        ''' 1 gives back characters until the fixed ;length= text can match. Only lowercase enum
        ''' words are listed, matching what ExpressionBuild writes.
        ''' </summary>
        Friend Const ___RegularExpression As String = "^{monthName:culture=(.*);length=(short|full);casing=(lower|title|upper);}$"

#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal _culture As CultureInfo, ByVal _length As DateTimeFormatNameLength, ByVal _casing As DateTimeFormatNameCasing)
            MyBase.New()
            Me.Culture = _culture
            Me.Length = _length
            Me.Casing = _casing
        End Sub

        ''' <summary>
        ''' The default culture is whatever CultureInfo.CurrentCulture is when the instance is
        ''' created; the setter's assertion rejects Nothing.
        ''' </summary>
        Private __Culture As CultureInfo = CultureInfo.CurrentCulture

        Public Property Culture() As CultureInfo
            Get
                Return Me.__Culture
            End Get
            Set(ByVal value As CultureInfo)
                Assert.IsNullNot(value, "Culture._value", True)
                Me.__Culture = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults give the full month name in title case.
        ''' </summary>
        Private __Length As DateTimeFormatNameLength = DateTimeFormatNameLength.Full

        Public Property Length() As DateTimeFormatNameLength
            Get
                Return Me.__Length
            End Get
            Set(ByVal value As DateTimeFormatNameLength)
                Me.__Length = value
            End Set
        End Property

        Private __Casing As DateTimeFormatNameCasing = DateTimeFormatNameCasing.Title

        Public Property Casing() As DateTimeFormatNameCasing
            Get
                Return Me.__Casing
            End Get
            Set(ByVal value As DateTimeFormatNameCasing)
                Me.__Casing = value
            End Set
        End Property

        Public Overrides Function ExpressionBuild() As String
            Dim _result As Text.StringBuilder = New Text.StringBuilder(String.Empty)
            _result.Append("{"c)
            _result.Append("monthName")
            _result.Append(":"c)
            _result.Append("culture")
            _result.Append("="c)
            ' Culture.Name is what TryParse later hands to CultureInfo.GetCultureInfo, so the
            ' culture is identified by name only.
            _result.Append(Me.Culture.Name)
            _result.Append(";"c)
            _result.Append("length")
            _result.Append("="c)
            _result.Append(Me.Length.ToString.ToLowerInvariant)
            _result.Append(";"c)
            _result.Append("casing")
            _result.Append("="c)
            _result.Append(Me.Casing.ToString.ToLowerInvariant)
            _result.Append(";"c)
            _result.Append("}"c)
            Return _result.ToString
        End Function

        Public Overrides Function Format(ByVal _value As Date) As String

            Dim _result As String = String.Empty

            'Get: Month name
            If (Me.Length = DateTimeFormatNameLength.Full) Then
                ' MonthNames is indexed from zero, hence Month - 1: March (3) reads index 2.
                _result = Me.Culture.DateTimeFormat.MonthNames(_value.Month - 1)
            Else
                _result = Me.Culture.DateTimeFormat.AbbreviatedMonthNames(_value.Month - 1)
            End If

            'Format: Month name
            Select Case Me.Casing
                Case DateTimeFormatNameCasing.Lower
                    _result = Me.Culture.TextInfo.ToLower(_result)
                Case DateTimeFormatNameCasing.Title
                    _result = Me.Culture.TextInfo.ToTitleCase(_result)
                Case DateTimeFormatNameCasing.Upper
                    _result = Me.Culture.TextInfo.ToUpper(_result)
            End Select


            Return _result

        End Function

        Public Shared Function TryParse(ByVal _expression As String, ByRef _result As DateTimeFormatMonthName) As Boolean

            Dim _outcome As Boolean = False

            ' Each of these ends in the Catch, giving False and a result of Nothing: an unknown
            ' culture name, an enum word Enum.Parse rejects, a mismatched expression or a throwing
            ' assertion.
            Try

                'Assert: Pre-conditions
                Assert.IsInRegularExpression(_expression, "_expression", ___RegularExpression, True)

                'Declare: Temporary variables
                Dim _culture As CultureInfo = CultureInfo.GetCultureInfo(Text.RegularExpressions.Regex.Matches(_expression, ___RegularExpression)(0).Groups(1).Value)
                Dim _length As DateTimeFormatNameLength = System.Enum.Parse(GetType(DateTimeFormatNameLength), Text.RegularExpressions.Regex.Matches(_expression, ___RegularExpression)(0).Groups(2).Value, True)
                Dim _casing As DateTimeFormatNameCasing = System.Enum.Parse(GetType(DateTimeFormatNameCasing), Text.RegularExpressions.Regex.Matches(_expression, ___RegularExpression)(0).Groups(3).Value, True)

                'Set: Result
                _result = New DateTimeFormatMonthName(_culture, _length, _casing)

                'Set: Outcome
                _outcome = True

            Catch

                _result = Nothing

            End Try

            Return _outcome

        End Function

    End Class

End Namespace
