' Formats a Date by concatenating the output of an ordered list of format parts. One overload
' takes a DateTimeFormatCollection directly. The other takes a text expression of brace-delimited
' groups and checks every group against the accepted shapes. It then turns each group into a part
' by trying each part type's TryParse in turn, and delegates to the first overload. Output follows
' collection order, so the groups' order in the expression is the order of their text in the
' result.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Text

Namespace Primitives
<System.Serializable(), System.Diagnostics.DebuggerStepThrough()> _
Public Module DateTime

    ''' <summary>
    ''' Appends each part's Format result in enumeration order; an empty collection gives an empty
    ''' string.
    ''' </summary>
    Public Function Format(ByVal _value As Date, ByVal _formats As DateTimeFormatCollection) As String
        Assert.IsNullNot(_formats, "_formats", True)

        Dim _return As StringBuilder = New StringBuilder(String.Empty)
        For Each _format As DateTimeFormat In _formats
            _return.Append(_format.Format(_value))
        Next
        Return _return.ToString
    End Function

    Public Function Format(ByVal _value As Date, ByVal _formatsExpression As String) As String
        Assert.IsNullNot(_formatsExpression, "_formatsExpression", True)

        ' SplitGroups separates the expression into groups delimited by { and }. Every group is
        ' checked against the pattern list below before any part is built.
        Dim _formatsExpressionGroups() As String = _formatsExpression.SplitGroups("{"c, "}"c, True)
        For Each _formatsExpressionGroup As String In _formatsExpressionGroups
            ' Each pattern fixes the property names, their order and the trailing semicolons, as
            ' in {day:paddingUse=true;paddingCharacter=0;} or {millisecond:digits=2;}. The same
            ' properties in another order, or without the final semicolon, do not match.
            Assert.IsInRegularExpression(_formatsExpressionGroup, "_formatsExpressionGroup", New String() { _
                "^{day:paddingUse=(true|false);paddingCharacter=(.);}$", _
                "^{hour:paddingUse=(true|false);paddingCharacter=(.);}$", _
                "^{millisecond:digits=(1|2|3);}$", _
                "^{minute:paddingUse=(true|false);paddingCharacter=(.);}$", _
                "^{month:paddingUse=(true|false);paddingCharacter=(.);}$", _
                "^{monthName:culture=(.*);length=(short|full);casing=(lower|title|upper);}$", _
                "^{second:paddingUse=(true|false);paddingCharacter=(.);}$", _
                "^{separator:culture=(.*);value=(dateparts|timeparts);}$", _
                "^{text:value=(.*);}$", _
                "^{weekday:startingDay=(sunday|monday);startingIndex=(0|1);}$", _
                "^{weekdayName:culture=(.*);length=(short|full);casing=(lower|title|upper);}$", _
                "^{year:digits=(1|2|3|4);}$" _
            }, True)
        Next

        Dim _formats As DateTimeFormatCollection = New DateTimeFormatCollection
        Dim _formatDay As DateTimeFormatDay
        Dim _formatHour As DateTimeFormatHour
        Dim _formatMillisecond As DateTimeFormatMillisecond
        Dim _formatMinute As DateTimeFormatMinute
        Dim _formatMonth As DateTimeFormatMonth
        Dim _formatMonthName As DateTimeFormatMonthName
        Dim _formatSecond As DateTimeFormatSecond
        Dim _formatSeparator As DateTimeFormatSeparator
        Dim _formatText As DateTimeFormatText
        Dim _formatWeekday As DateTimeFormatWeekday
        Dim _formatWeekdayName As DateTimeFormatWeekdayName
        Dim _formatYear As DateTimeFormatYear
        For Each _formatsExpressionGroup As String In _formatsExpressionGroups
            ' Clearing every variable before the chain means each group starts from Nothing,
            ' whatever earlier groups produced.
            _formatDay = Nothing
            _formatHour = Nothing
            _formatMillisecond = Nothing
            _formatMinute = Nothing
            _formatMonth = Nothing
            _formatMonthName = Nothing
            _formatSecond = Nothing
            _formatSeparator = Nothing
            _formatText = Nothing
            _formatWeekday = Nothing
            _formatWeekdayName = Nothing
            _formatYear = Nothing
            ' The first type whose TryParse accepts the group supplies the part, and each type's
            ' own regular expression decides whether it accepts. A group that passed the check
            ' above but that no TryParse in this chain accepts is left out of the collection.
            If DateTimeFormatDay.TryParse(_formatsExpressionGroup, _formatDay) Then
                _formats.Add(_formatDay)
            ElseIf DateTimeFormatHour.TryParse(_formatsExpressionGroup, _formatHour) Then
                _formats.Add(_formatHour)
            ElseIf DateTimeFormatMillisecond.TryParse(_formatsExpressionGroup, _formatMillisecond) Then
                _formats.Add(_formatMillisecond)
            ElseIf DateTimeFormatMinute.TryParse(_formatsExpressionGroup, _formatMinute) Then
                _formats.Add(_formatMinute)
            ElseIf DateTimeFormatMonth.TryParse(_formatsExpressionGroup, _formatMonth) Then
                _formats.Add(_formatMonth)
            ElseIf DateTimeFormatMonthName.TryParse(_formatsExpressionGroup, _formatMonthName) Then
                _formats.Add(_formatMonthName)
            ElseIf DateTimeFormatSecond.TryParse(_formatsExpressionGroup, _formatSecond) Then
                _formats.Add(_formatSecond)
            ElseIf DateTimeFormatSeparator.TryParse(_formatsExpressionGroup, _formatSeparator) Then
                _formats.Add(_formatSeparator)
            ElseIf DateTimeFormatText.TryParse(_formatsExpressionGroup, _formatText) Then
                _formats.Add(_formatText)
            ElseIf DateTimeFormatWeekday.TryParse(_formatsExpressionGroup, _formatWeekday) Then
                _formats.Add(_formatWeekday)
            ElseIf DateTimeFormatWeekdayName.TryParse(_formatsExpressionGroup, _formatWeekdayName) Then
                _formats.Add(_formatWeekdayName)
            ElseIf DateTimeFormatYear.TryParse(_formatsExpressionGroup, _formatYear) Then
                _formats.Add(_formatYear)
            End If
        Next

        Return Format(_value, _formats)

    End Function

End Module
End Namespace
