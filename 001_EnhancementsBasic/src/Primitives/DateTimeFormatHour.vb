' Formats the hour of a Date as a number, optionally left-padded with one chosen character. It
' converts to and from an expression like {hour:paddingUse=false;paddingCharacter= ;}. TryParse
' reads the two captured groups of ___RegularExpression, and ExpressionBuild writes text of that
' same shape, so a round trip keeps both settings. Defaults are no padding and a space character.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Text
Imports System.Text.RegularExpressions

Namespace Primitives
<System.Serializable(), System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class DateTimeFormatHour
    Inherits DateTimeFormat

#Region " Fields "

    Private __PaddingUse As Boolean = False
    Private __PaddingCharacter As Char = " "c

    ''' <summary>
    ''' Group 1 is the true/false padding flag and group 2 is exactly one character; TryParse reads
    ''' them by these group numbers.
    ''' </summary>
    Friend Const ___RegularExpression As String = _
        "^" & _
        ___ExpressionPrefix & _
        "hour" & _
        ___ExpressionSeparatorTitleProperties & _
        "paddingUse" & ___ExpressionSeparatorPropertyNameValue & "(true|false)" & ___ExpressionSeparatorProperties & _
        "paddingCharacter" & ___ExpressionSeparatorPropertyNameValue & "(.)" & ___ExpressionSeparatorProperties & _
        ___ExpressionSuffix & _
        "$"

#End Region

#Region " Construction "

    Public Sub New()

    End Sub

    Public Sub New( _
                   ByVal _paddingUse As Boolean, _
                   ByVal _paddingCharacter As Char)
        PaddingUse = _paddingUse
        PaddingCharacter = _paddingCharacter
    End Sub

#End Region

#Region " Methods "

    Public Overrides Function ExpressionBuild() As String
        Dim _return As StringBuilder = New StringBuilder(String.Empty)
        _return.Append(___ExpressionPrefix)
        _return.Append("hour")
        _return.Append(___ExpressionSeparatorTitleProperties)
        _return.Append("paddingUse")
        _return.Append(___ExpressionSeparatorPropertyNameValue)
        ' Lowercased so the written flag reads true or false, the only words the pattern accepts.
        _return.Append(PaddingUse.ToString.ToLowerInvariant)
        _return.Append(___ExpressionSeparatorProperties)
        _return.Append("paddingCharacter")
        _return.Append(___ExpressionSeparatorPropertyNameValue)
        _return.Append(PaddingCharacter)
        _return.Append(___ExpressionSeparatorProperties)
        _return.Append(___ExpressionSuffix)
        Return _return.ToString
    End Function

    ''' <summary>
    ''' Date.Hour runs from 0 to 23, so hours 0 to 9 are the ones padded: hour 5 with padding 0
    ''' gives 05, and 14 stays 14.
    ''' </summary>
    Public Overrides Function Format(ByVal _value As Date) As String
        Dim _return As String = String.Empty
        _return = _value.Hour.ToString(System.Globalization.CultureInfo.InvariantCulture)
        If PaddingUse And _return.Length = 1 Then
            _return = PaddingCharacter & _return
        End If
        Return _return
    End Function

    ''' <summary>
    ''' Any failure, such as a non-matching expression, is caught and turned into False with result
    ''' set to Nothing, so a caller can move on to another part type.
    ''' </summary>
    Public Overloads Shared Function TryParse(ByVal _expression As String, ByRef _result As DateTimeFormatHour) As Boolean
        Dim _return As Boolean = False
        Try
            Assert.IsInRegularExpression(_expression, "_expression", ___RegularExpression, True)

            Dim _paddingUse As Boolean
            Dim _paddingCharacter As Char
            _paddingUse = Boolean.Parse(Regex.Matches(_expression, ___RegularExpression)(0).Groups(1).Value)
            _paddingCharacter = CChar(Regex.Matches(_expression, ___RegularExpression)(0).Groups(2).Value)
            _result = New DateTimeFormatHour(_paddingUse, _paddingCharacter)
            _return = True

        Catch
            _result = Nothing
        End Try
        Return _return
    End Function

#End Region

#Region " Properties "

    Public Property PaddingUse() As Boolean
        Get
            Return __PaddingUse
        End Get
        Set(ByVal _value As Boolean)
            __PaddingUse = _value
        End Set
    End Property

    Public Property PaddingCharacter() As Char
        Get
            Return __PaddingCharacter
        End Get
        Set(ByVal _value As Char)
            __PaddingCharacter = _value
        End Set
    End Property

#End Region

End Class
End Namespace
