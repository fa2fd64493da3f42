' Renders the day of the week of a Date as a number, counted from Sunday or from Monday and
' starting at 0 or 1, and converts those settings to and from an expression string. Format
' computes a zero-based position from DayOfWeek, shifts it for a Monday start, then adds the
' starting index. ExpressionBuild and TryParse share the layout fixed by ___RegularExpression,
' feeding the two-argument constructor.
Imports System.Globalization
Imports System.Text.RegularExpressions

Imports Enhancements.Basic.Exceptions

Namespace Primitives

    ''' <summary>
    ''' Represents a weekday date time format.
    ''' </summary>
    <Serializable> _
    <DebuggerStepThrough> _
    Public NotInheritable Class DateTimeFormatWeekday
        Inherits DateTimeFormat

#Region "Formats"

        ''' <summary>
        ''' Only sunday or monday and 0 or 1 are accepted, matching the lowercased enum names
        ''' ExpressionBuild writes and the values the StartingIndex setter allows.
        ''' </summary>
        Friend Const ___RegularExpression As String = "^{weekday:startingDay=(sunday|monday);startingIndex=(0|1);}$"

#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal _startingDay As DateTimeFormatWeekdayStartingDay, ByVal _startingIndex As Integer)
            MyBase.New()
            Me.StartingDay = _startingDay
            Me.StartingIndex = _startingIndex
        End Sub

        ''' <summary>
        ''' Defaults count from Sunday starting at 0, the same numbering as DayOfWeek itself.
        ''' </summary>
        Private __StartingDay As DateTimeFormatWeekdayStartingDay = DateTimeFormatWeekdayStartingDay.Sunday

        Public Property StartingDay() As DateTimeFormatWeekdayStartingDay
            Get
                Return Me.__StartingDay
            End Get
            Set(ByVal value As DateTimeFormatWeekdayStartingDay)
                Me.__StartingDay = value
            End Set
        End Property

        Private __StartingIndex As Integer = 0

        Public Property StartingIndex() As Integer
            Get
                Return Me.__StartingIndex
            End Get
            Set(ByVal value As Integer)
                Assert.IsInRange(value, "StartingIndex._value", 0, 1, True)
                Me.__StartingIndex = value
            End Set
        End Property

        Public Overrides Function ExpressionBuild() As String
            Dim _result As Text.StringBuilder = New Text.StringBuilder(String.Empty)
            _result.Append("{"c)
            _result.Append("weekday")
            _result.Append(":"c)
            _result.Append("startingDay")
            _result.Append("="c)
            _result.Append(Me.StartingDay.ToString.ToLowerInvariant)
            _result.Append(";"c)
            _result.Append("startingIndex")
            _result.Append("="c)
            _result.Append(Me.StartingIndex.ToString(CultureInfo.InvariantCulture))
            _result.Append(";"c)
            _result.Append("}"c)
            Return _result.ToString
        End Function

        Public Overrides Function Format(ByVal _value As Date) As String

            Dim _result As Integer = 0

            'Get: Weekday
            Select Case Me.StartingDay
                ' DayOfWeek numbers Sunday 0 through Saturday 6, so a Sunday start uses it
                ' unchanged.
                Case DateTimeFormatWeekdayStartingDay.Sunday
                    _result = CType(_value.DayOfWeek, Integer)
                Case DateTimeFormatWeekdayStartingDay.Monday
                    ' For a Monday start, Sunday moves to the end as 6 and every other day drops
                    ' by one: Monday 0, Saturday 5.
                    If (_value.DayOfWeek = DayOfWeek.Sunday) Then
                        _result = 6
                    Else
                        _result = CType(_value.DayOfWeek, Integer) - 1
                    End If
            End Select

            'Apply: Starting index
            If (Me.StartingIndex = 1) Then _result += 1

            ' Example: a Sunday with Monday start and index 1 gives 6 + 1 = 7; a Wednesday with
            ' Sunday start and index 0 gives 3.
            Return _result.ToString(CultureInfo.InvariantCulture)

        End Function

        Public Shared Function TryParse(ByVal _expression As String, ByRef _result As DateTimeFormatWeekday) As Boolean

            Dim _outcome As Boolean = False

            ' Failures of the assertion, Enum.Parse, Integer.Parse or the StartingIndex range
            ' check are caught and reported as False with _result set to Nothing.
            Try

                'Assert: Pre-conditions
                Assert.IsInRegularExpression(_expression, "_expression", ___RegularExpression, True)

                'Declare: Temporary variables
                Dim _startingDay As DateTimeFormatWeekdayStartingDay = System.Enum.Parse(GetType(DateTimeFormatWeekdayStartingDay), Text.RegularExpressions.Regex.Matches(_expression, ___RegularExpression)(0).Groups(1).Value, True)
                Dim _startingIndex As Integer = Integer.Parse(Regex.Matches(_expression, ___RegularExpression)(0).Groups(2).Value, CultureInfo.InvariantCulture)

                'Set: Result
                _result = New DateTimeFormatWeekday(_startingDay, _startingIndex)

                'Set: Outcome
                _outcome = True

            Catch
                _result = Nothing
            End Try

            Return _outcome

        End Function

    End Class

End Namespace
