Imports System.Diagnostics

Namespace Expressions
    ''' <summary>
    ''' The text rules of the compiler. Every comparison goes through <see cref="ComparisonMethod"/>,
    ''' so operators, function names, boolean values and variable names match whatever their case:
    ''' "and" is the And operator.
    ''' </summary>
    <Serializable(), DebuggerStepThrough()> _
    Friend NotInheritable Class ___Texts

#Region "Constructors"

        Private Sub New()
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Ordinal and case-insensitive, so the result does not depend on the current culture.
        ''' </summary>
        Friend Shared ReadOnly Property ComparisonMethod() As StringComparison
            Get
                Return StringComparison.OrdinalIgnoreCase
            End Get
        End Property

#End Region

#Region "Methods"

        Friend Shared Function StartsWith(ByVal _string As String, ByVal _value As String) As Boolean
            Assert.IsNullNot(_string, "_string", True)
            Assert.IsNullNot(_value, "_value", True)

            Return _string.StartsWith(_value, ComparisonMethod)
        End Function

        Friend Shared Function StartsWith(ByVal _string As String, ByVal _value As Char) As Boolean
            Return StartsWith(_string, _value.ToString())
        End Function

        Friend Shared Function EndsWith(ByVal _string As String, ByVal _value As String) As Boolean
            Assert.IsNullNot(_string, "_string", True)
            Assert.IsNullNot(_value, "_value", True)

            Return _string.EndsWith(_value, ComparisonMethod)
        End Function

        Friend Shared Function EndsWith(ByVal _string As String, ByVal _value As Char) As Boolean
            Return EndsWith(_string, _value.ToString())
        End Function

        ''' <summary>
        ''' The position of _value in _string from _startIndex on, or -1. A _startIndex equal to the
        ''' length of _string finds nothing.
        ''' </summary>
        Friend Shared Function IndexOf(ByVal _string As String, ByVal _value As String, ByVal _startIndex As Integer) As Integer
            Assert.IsNullNot(_string, "_string", True)
            Assert.IsNullNot(_value, "_value", True)
            Assert.IsInRange(_startIndex, "_startIndex", 0, _string.Length, True)

            Return _string.IndexOf(_value, _startIndex, ComparisonMethod)
        End Function

        Friend Shared Function AreEqual(ByVal _string1 As String, ByVal _string2 As String) As Boolean
            Return String.Equals(_string1, _string2, ComparisonMethod)
        End Function

        ''' <summary>
        ''' The upper-case form that matches <see cref="ComparisonMethod"/>: two texts that compare as
        ''' equal give the same result.
        ''' </summary>
        Friend Shared Function ToUpper(ByVal _string As String) As String
            Assert.IsNullNot(_string, "_string", True)

            Return _string.ToUpperInvariant()
        End Function

        Friend Shared Function ToUpper(ByVal _value As Long) As String
            Return ToUpper(_value.ToString(Globalization.CultureInfo.InvariantCulture))
        End Function

        Friend Shared Function ToUpper(ByVal _value As Decimal) As String
            Return ToUpper(_value.ToString(Globalization.CultureInfo.InvariantCulture))
        End Function

        Friend Shared Function StartsWithStandardLetter(ByVal _string As String) As Boolean
            Assert.IsNullNot(_string, "_string", True)

            Return _string.Length > 0 AndAlso __IsStandardLetter(_string.Chars(0))
        End Function

        Friend Shared Function StartsWithUnderscore(ByVal _string As String) As Boolean
            Return StartsWith(_string, "_"c)
        End Function

        Friend Shared Function ContainsOnlyStandardLettersAndStandardDigitsAndUnderscores(ByVal _string As String) As Boolean
            Assert.IsNullNot(_string, "_string", True)

            For Each _character As Char In _string
                If Not (__IsStandardLetter(_character) OrElse __IsStandardDigit(_character) OrElse _character = "_"c) Then
                    Return False
                End If
            Next

            Return True
        End Function

        Friend Shared Function ContainsAtLeastOneStandardLetterOrStandardDigit(ByVal _string As String) As Boolean
            Assert.IsNullNot(_string, "_string", True)

            For Each _character As Char In _string
                If __IsStandardLetter(_character) OrElse __IsStandardDigit(_character) Then
                    Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' A to Z in either case; letters outside ASCII are not standard.
        ''' </summary>
        Private Shared Function __IsStandardLetter(ByVal _character As Char) As Boolean
            Return (_character >= "A"c AndAlso _character <= "Z"c) OrElse (_character >= "a"c AndAlso _character <= "z"c)
        End Function

        Private Shared Function __IsStandardDigit(ByVal _character As Char) As Boolean
            Return _character >= "0"c AndAlso _character <= "9"c
        End Function

#End Region

    End Class

End Namespace
