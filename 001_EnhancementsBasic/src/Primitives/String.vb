Imports System.Text
Namespace Primitives
''' <summary>Extends the functionality of String.</summary>
<Serializable, DebuggerStepThrough> _
Public Module [String]
#Region "Utilities"
#Region "Readonly String"
    ''' <summary>Splits The String To An Array Of Strings With Each String 
    ''' Having A Specified String As Separator.</summary>
    ''' <param name="_value">The string to split.</param>
    ''' <param name="_separator">The string to use as separator.</param>
    ''' <return>An array of strings.</return>
    Public Function Split(ByVal _value As String, ByVal _separator As String) As String()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        ' An empty separator cannot be used, because IndexOf would find it at 0 and Remove would
        ' take nothing, so the loop would never end.
        Assert.IsEmptyNot(_separator, "_separator", True)
        'Logic
        Dim _returnValue As New List(Of String)
        Dim _returnValueString As String = New StringBuilder(_value).ToString
        ' An empty string gives an empty array, not one empty part. Otherwise every separator
        ' produces a break, so "a,,b" gives {"a", "", "b"} and "a," gives {"a", ""}.
        If _returnValueString <> String.Empty Then
            'Repetient until the end of string
            Do
                ' IndexOf compares ordinally, so each match has exactly the separator's
                ' length.
                Dim _index As Integer = _returnValueString.IndexOf(_separator, StringComparison.Ordinal)
                If _index <> -1 Then
                    _returnValue.Add(_returnValueString.Substring(0, _index))
                    ' Each pass removes at least the separator, which is never empty, so the loop
                    ' ends.
                    _returnValueString = _returnValueString.Remove(0, _index + _separator.Length)
                Else
                    _returnValue.Add(_returnValueString)
                    Exit Do
                End If
            Loop
        End If
        'Return array of values
        Return _returnValue.ToArray
    End Function
    ''' <summary>Splits The String To An Array Of Strings With Each String 
    ''' Having A Character As Separator.</summary>
    ''' <param name="_value">The string to split.</param>
    ''' <param name="_separator">The character to use as separator.</param>
    ''' <return>An array of strings.</return>
    Public Function Split(ByVal _value As String, ByVal _separator As Char) As String()
        'Logic
        Dim _returnValue As String() = Primitives.String.Split(_value, CStr(_separator))
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "Search"
    ''' <summary>Finds The Text Occurrence Of A String.</summary>
    ''' <param name="_value">The string to search.</param>
    ''' <param name="_valueToSearch">The string to find.</param>
    ''' <return>Occurrence array.</return>
    Public Function FindOccurrences(ByVal _value As String, ByVal _valueToSearch As String) As Occurrence()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        ' The search text must not be empty. Otherwise IndexOf would keep returning _startIndex
        ' and the loop would not advance.
        Assert.IsEmptyNot(_valueToSearch, "_valueToSearch", True)
        'Logic
        Dim _returnValue As New List(Of Occurrence)
        'Repetient until the end of string
        Dim _startIndex As Integer = 0
        Do
            'Find an occurrence
            Dim _index As Integer = _value.IndexOf(_valueToSearch, _startIndex, StringComparison.Ordinal)
            If _index <> -1 Then
                _returnValue.Add(New Occurrence( _
                    _index, _index + _valueToSearch.Length - 1))
                ' The next search starts after this match, so matches do not overlap. "aaa"
                ' searched for "aa" gives only 0 to 1.
                _startIndex = _index + _valueToSearch.Length
                ' Once the start reaches the end of the string, no further match can begin.
                If _startIndex >= _value.Length Then
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop
        'Return array of values
        Return _returnValue.ToArray
    End Function
    ''' <summary>Finds The Text Occurrence Of A Character.</summary>
    ''' <param name="_value">The string to search.</param>
    ''' <param name="_valueToSearch">The character to find.</param>
    ''' <return>Occurrence array.</return>
    Public Function FindOccurrences(ByVal _value As String, ByVal _valueToSearch As Char) As Occurrence()
        'Logic
        Dim _returnValue As Occurrence() = Primitives.String.FindOccurrences(_value, CStr(_valueToSearch))
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "Remove"
    ''' <summary>Remove All Given Text Occurrence Of A String.</summary>
    ''' <param name="_value">The string to remove from.</param>
    ''' <param name="_valueToRemove">The string to remove.</param>
    ''' <return>A string.</return>
    Public Function RemoveOccurrences(ByVal _value As String, ByVal _valueToRemove As String) As String
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsEmptyNot(_valueToRemove, "_valueToRemove", True)
        'Logic
        Dim _occurrences As Occurrence()
        Dim _returnValue As New StringBuilder(_value)
        _occurrences = Primitives.String.FindOccurrences(_value, _valueToRemove)
        Dim _counter As Integer
        ' Removing from the last match backwards keeps the earlier indices valid, since only text
        ' after them shifts. Each removed length is EndIndex - BeginIndex + 1.
        For _counter = (_occurrences.Length - 1) To 0 Step -1
            _returnValue.Remove(_occurrences(_counter).BeginIndex, _occurrences(_counter).EndIndex - _occurrences(_counter).BeginIndex + 1)
        Next
        'Return result
        Return _returnValue.ToString
    End Function
    ''' <summary>Remove All Given Text Occurrence Of A Character.</summary>
    ''' <param name="_value">The string to remove from.</param>
    ''' <param name="_valueToRemove">The character to remove.</param>
    ''' <return>A string.</return>
    Public Function RemoveOccurrences(ByVal _value As String, ByVal _valueToRemove As Char) As String
        'Logic
        Dim _returnValue As String = Primitives.String.RemoveOccurrences(_value, CStr(_valueToRemove))
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "Replace"
    ''' <summary>Replaces All Given Text Occurrence Of A String.</summary>
    ''' <param name="_value">The string.</param>
    ''' <param name="_valueToSearch">The string to find.</param>
    ''' <param name="_valueToReplace">The string to replace with.</param>
    ''' <return>A string.</return>
    Public Function ReplaceOccurrences(ByVal _value As String, ByVal _valueToSearch As String, ByVal _valueToReplace As String) As String
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsEmptyNot(_valueToSearch, "_valueToSearch", True)
        Assert.IsNullNot(_valueToReplace, "_valueToReplace", True)
        'Logic
        Dim _occurrences As Occurrence()
        Dim _returnValue As New StringBuilder(_value)
        _occurrences = Primitives.String.FindOccurrences(_value, _valueToSearch)
        Dim _counter As Integer
        ' This works backwards for the same reason as RemoveOccurrences. The replacement may
        ' differ in length, which would shift every later match.
        For _counter = (_occurrences.Length - 1) To 0 Step -1
            _returnValue.Remove(_occurrences(_counter).BeginIndex, _occurrences(_counter).EndIndex - _occurrences(_counter).BeginIndex + 1)
            ' The replacement goes in at the start of the removed range.
            _returnValue.Insert(_occurrences(_counter).BeginIndex, _valueToReplace)
        Next
        'Return result
        Return _returnValue.ToString
    End Function
    ''' <summary>Replaces All Given Text Occurrence Of A String.</summary>
    ''' <param name="_value">The string.</param>
    ''' <param name="_valueToSearch">The string to find.</param>
    ''' <param name="_valueToReplace">The character to replace with.</param>
    ''' <return>A string.</return>
    Public Function ReplaceOccurrences(ByVal _value As String, ByVal _valueToSearch As String, ByVal _valueToReplace As Char) As String
        'Logic
        Dim _returnValue As String = Primitives.String.ReplaceOccurrences(_value, _valueToSearch, CStr(_valueToReplace))
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Replaces All Given Text Occurrence Of A Character.</summary>
    ''' <param name="_value">The string.</param>
    ''' <param name="_valueToSearch">The character to find.</param>
    ''' <param name="_valueToReplace">The string to replace with.</param>
    ''' <return>A string.</return>
    Public Function ReplaceOccurrences(ByVal _value As String, ByVal _valueToSearch As Char, ByVal _valueToReplace As String) As String
        'Logic
        Dim _returnValue As String = Primitives.String.ReplaceOccurrences(_value, CStr(_valueToSearch), _valueToReplace)
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Replaces All Given Text Occurrence Of A Character.</summary>
    ''' <param name="_value">The string.</param>
    ''' <param name="_valueToSearch">The character to find.</param>
    ''' <param name="_valueToReplace">The character to replace with.</param>
    ''' <return>A string.</return>
    Public Function ReplaceOccurrences(ByVal _value As String, ByVal _valueToSearch As Char, ByVal _valueToReplace As Char) As String
        'Logic
        Dim _returnValue As String = Primitives.String.ReplaceOccurrences(_value, CStr(_valueToSearch), CStr(_valueToReplace))
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Replaces All The Characters From The Specified Range With The 
    ''' Specified Value.</summary>
    ''' <param name="_value">The string.</param>
    ''' <param name="_beginIndex">The index where the removal begins.</param>
    ''' <param name="_endIndex">The index where the removal ends.</param>
    ''' <param name="_valueToReplace">The string to replace with.</param>
    ''' <return>A string.</return>
    Public Function Replace(ByVal _value As String, ByVal _beginIndex As Integer, ByVal _endIndex As Integer, ByVal _valueToReplace As String) As String
        'Assert arguments
        Assert.IsEmptyNot(_value, "_value", True)
        ' _value must not be empty and the inclusive range must lie inside it. "abcdef" with 1, 3
        ' and "X" gives "aXef".
        Assert.IsInRange(_beginIndex, "_beginIndex", 0, _value.Length - 1, True)
        Assert.IsInRange(_endIndex, "_endIndex", _beginIndex, _value.Length - 1, True)
        Assert.IsNullNot(_valueToReplace, "_valueToReplace", True)
        'Logic
        Dim _returnValue As New StringBuilder(_value)
        _returnValue.Remove(_beginIndex, _endIndex - _beginIndex + 1)
        _returnValue.Insert(_beginIndex, _valueToReplace)
        'Return result
        Return _returnValue.ToString
    End Function
    ''' <summary>Replaces All The Characters From The Specified Range With The 
    ''' Specified Value.</summary>
    ''' <param name="_value">The string.</param>
    ''' <param name="_beginIndex">The index where the removal begins.</param>
    ''' <param name="_endIndex">The index where the removal ends.</param>
    ''' <param name="_valueToReplace">The character to replace with.</param>
    ''' <return>A string.</return>
    Public Function Replace(ByVal _value As String, ByVal _beginIndex As Integer, ByVal _endIndex As Integer, ByVal _valueToReplace As Char) As String
        'Logic
        Dim _returnValue As String = Primitives.String.Replace(_value, _beginIndex, _endIndex, CStr(_valueToReplace))
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "SplitGroups"
    ''' <summary>Splits The String To An Array Of Strings With Each String 
    ''' Having A Specified String As Prefix And A Specified String As Suffix.</summary>
    ''' <param name="_value">The string to split.</param>
    ''' <param name="_groupPrefix">The string to use as prefix.</param>
    ''' <param name="_groupSuffix">The string to use as suffix.</param>
    ''' <param name="_includeGroupPrefixAndSuffix">Include the prefix and 
    ''' the suffix, when returning the splits.</param>
    ''' <return>An array of strings.</return>
    Public Function SplitGroups(ByVal _value As String, ByVal _groupPrefix As String, ByVal _groupSuffix As String, ByVal _includeGroupPrefixAndSuffix As Boolean) As String()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        ' Both delimiters must be non-empty. Each pass removes the prefix, so the loop always
        ' advances.
        Assert.IsEmptyNot(_groupPrefix, "_groupPrefix", True)
        Assert.IsEmptyNot(_groupSuffix, "_groupSuffix", True)
        'Logic
        Dim _returnValue As New List(Of String)
        Dim _returnValueString As String = New StringBuilder(_value).ToString
        'Repetient until the end of string
        Do While _returnValueString.Length >= 1
            ' The whole string must be a run of groups with nothing between them. Any other
            ' leading text throws StringInvalidException carrying the full original value. The
            ' prefix is compared ordinally, ignoring case.
            If Not _returnValueString.StartsWith( _
                _groupPrefix, StringComparison.OrdinalIgnoreCase) Then
                StringInvalidException.___Throw("_value", _value)
            Else
                _returnValueString = _returnValueString.Remove( _
                         0, _groupPrefix.Length)
                ' The suffix is found ordinally and case-sensitively, unlike the prefix test.
                Dim _index As Integer = _returnValueString.IndexOf(_groupSuffix, StringComparison.Ordinal)
                If _index = -1 Then
                    StringInvalidException.___Throw("_value", _value)
                Else
                    ' The prefix and suffix added back are the argument strings, so their case can
                    ' differ from the input. "[a][b]" with "[" and "]" gives {"[a]", "[b]"} here
                    ' and {"a", "b"} otherwise.
                    If _includeGroupPrefixAndSuffix Then
                        _returnValue.Add( _
                             _groupPrefix & _
                             _returnValueString.Substring(0, _index) & _
                             _groupSuffix)
                    Else
                        _returnValue.Add( _
                             _returnValueString.Substring(0, _index))
                    End If
                    ' This drops the group text and the suffix. An empty remainder ends the loop,
                    ' and an empty input returns an empty array.
                    _returnValueString = _returnValueString.Remove( _
                             0, _index + _groupSuffix.Length)
                End If
            End If
        Loop
        'Return array of values
        Return _returnValue.ToArray
    End Function
    ''' <summary>Splits The String To An Array Of Strings With Each String 
    ''' Having A Specified String As Prefix And A Specified Character As Suffix.</summary>
    ''' <param name="_value">The string to split.</param>
    ''' <param name="_groupPrefix">The string to use as prefix.</param>
    ''' <param name="_groupSuffix">The character to use as suffix.</param>
    ''' <param name="_includeGroupPrefixAndSuffix">Include the prefix and 
    ''' the suffix, when returning the splits.</param>
    ''' <return>An array of strings.</return>
    Public Function SplitGroups(ByVal _value As String, ByVal _groupPrefix As String, ByVal _groupSuffix As Char, ByVal _includeGroupPrefixAndSuffix As Boolean) As String()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsEmptyNot(_groupPrefix, "_groupPrefix", True)
        'Logic
        Dim _returnValue As String() = Primitives.String.SplitGroups(_value, _groupPrefix, CStr(_groupSuffix), _includeGroupPrefixAndSuffix)
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Splits The String To An Array Of Strings With Each String 
    ''' Having A Specified Character As Prefix And A Specified String As Suffix.</summary>
    ''' <param name="_value">The string to split.</param>
    ''' <param name="_groupPrefix">The character to use as prefix.</param>
    ''' <param name="_groupSuffix">The string to use as suffix.</param>
    ''' <param name="_includeGroupPrefixAndSuffix">Include the prefix and 
    ''' the suffix, when returning the splits.</param>
    ''' <return>An array of strings.</return>
    Public Function SplitGroups(ByVal _value As String, ByVal _groupPrefix As Char, ByVal _groupSuffix As String, ByVal _includeGroupPrefixAndSuffix As Boolean) As String()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsEmptyNot(_groupSuffix, "_groupSuffix", True)
        'Logic
        Dim _returnValue As String() = Primitives.String.SplitGroups(_value, CStr(_groupPrefix), _groupSuffix, _includeGroupPrefixAndSuffix)
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Splits The String To An Array Of Strings With Each String 
    ''' Having A Specified Character As Prefix And A Specified Character As Suffix.</summary>
    ''' <param name="_value">The string to split.</param>
    ''' <param name="_groupPrefix">The character to use as prefix.</param>
    ''' <param name="_groupSuffix">The character to use as suffix.</param>
    ''' <param name="_includeGroupPrefixAndSuffix">Include the prefix and 
    ''' the suffix, when returning the splits.</param>
    ''' <return>An array of strings.</return>
    <System.Runtime.CompilerServices.Extension()> _
    Public Function SplitGroups(ByVal _value As String, ByVal _groupPrefix As Char, ByVal _groupSuffix As Char, ByVal _includeGroupPrefixAndSuffix As Boolean) As String()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        'Logic
        Dim _returnValue As String() = Primitives.String.SplitGroups(_value, CStr(_groupPrefix), CStr(_groupSuffix), _includeGroupPrefixAndSuffix)
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "RemoveUnicodeWhiteSpace"
    ''' <summary>Removes Unicode White-Space From A Particular String.</summary>
    ''' <param name="_value">The string to remove unicode white space.</param>
    ''' <return>A string.</return>
    Public Function RemoveUnicodeWhiteSpace(ByVal _value As String) As String
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        'Logic
        Dim _returnValue As New StringBuilder(_value)
        'Remove white space from the beginning of the string
        Do While _returnValue.Length > 0
            ' Leading white space is removed one character at a time from the front, until a
            ' non-white-space character is reached.
            If Assert.IsUnicodeWhiteSpace(_returnValue.Chars(0), "_returnValueStringBuilder.Chars(0)", False) Then
                _returnValue.Remove(0, 1)
            Else
                Exit Do
            End If
        Loop
        'Remove white space from the end of the string
        Dim _counter As Integer
        ' Trailing white space is removed scanning from the end, and inner characters are kept, so
        ' "  a b  " gives "a b". An all-white-space string is already empty here.
        For _counter = (_returnValue.Length - 1) To 0 Step -1
            If Assert.IsUnicodeWhiteSpace(_returnValue.Chars(_counter), "_returnValueStringBuilder.Chars(_counter)", False) Then
                _returnValue.Remove(_counter, 1)
            Else
                Exit For
            End If
        Next
        'Return value
        Return _returnValue.ToString
    End Function
#End Region
#End Region
End Module
End Namespace
