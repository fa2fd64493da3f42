' Static helpers for byte arrays: hex text conversion, slicing, insertion, removal, appending,
' searching, search-and-remove, search-and-replace, reversal and equality. Each operation returns
' a new array and leaves its input unchanged, except that several paths hand back the shared Empty
' instance. The single-byte and Char overloads wrap their scalar argument in a one-element array
' or a string and delegate to the array overload, so the array versions hold the real logic.
' FindOccurrences yields non-overlapping, ascending ranges with inclusive end indices.
' RemoveOccurrences and ReplaceOccurrences size and fill their results from those ranges.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Text

Namespace Primitives
<System.Serializable(), System.Diagnostics.DebuggerStepThrough()> _
Public Module ByteArray

    ''' <summary>
    ''' Shared zero-length array that Insert, Remove and RemoveOccurrences return when their result
    ''' has no bytes, so those callers all receive this same instance.
    ''' </summary>
    Public ReadOnly Empty() As Byte = CType(Array.CreateInstance(GetType(Byte), 0), Byte())

    ''' <summary>
    ''' Joins the hex form of each byte, with the separator placed only between items. The loop
    ''' handles all but the last byte, and the last byte is appended on its own. So {1,2,3} gives
    ''' three hex parts and two separators, a one-byte array gives no separator, and an empty array
    ''' gives an empty string.
    ''' </summary>
    Public Function ToHexadecimalString(ByVal _values() As Byte, ByVal _separator As String) As String
        Assert.IsNullNot(_values, "_values", True)
        Assert.IsEmptyNot(_separator, "_separator", True)

        Dim sb As StringBuilder = New StringBuilder(String.Empty)
        For index As Integer = 0 To _values.Length - 2
            sb.Append(_values(index).ToHexadecimalString)
            sb.Append(_separator)
        Next
        If (_values.Length >= 1) Then
            sb.Append(_values(_values.Length - 1).ToHexadecimalString)
        End If
        Return sb.ToString
    End Function

    Public Function ToHexadecimalString(ByVal _values() As Byte, _
                                        ByVal _separator As Char) As String
        Return ToHexadecimalString(_values, CStr(_separator))
    End Function

    ''' <summary>
    ''' Splits on the separator and validates every part before converting any of them, so a
    ''' malformed part is caught before the list is built. Each part must be one or more hex digits
    ''' of either case. An empty part, such as one from empty input or from two adjacent separators,
    ''' does not match. How a multi-digit part maps to a byte is decided by
    ''' Byte.FromHexadecimalString.
    ''' </summary>
    Public Function FromHexadecimalString(ByVal _values As String, _
                                          ByVal _separator As String) As Byte()
        Assert.IsNullNot(_values, "_values", True)
        Assert.IsEmptyNot(_separator, "_separator", True)

        For Each _value As String In _values.Split(New String() {_separator}, StringSplitOptions.None)
            Assert.IsInRegularExpression(_value, "_value", "^([0-9a-fA-F]{1})([0-9a-fA-F]{1})*$", True)
        Next
        ' Splits again because the validation loop above does not keep its split result.
        Dim _valuesString() As String = _values.Split(New String() {_separator}, StringSplitOptions.None)
        Dim _valuesBytes As List(Of Byte) = New List(Of Byte)()
        For Each _valueString As String In _valuesString
            _valuesBytes.Add([Byte].FromHexadecimalString(_valueString))
        Next
        Return _valuesBytes.ToArray()
    End Function

    Public Function FromHexadecimalString(ByVal _values As String, _
                                          ByVal _separator As Char) As Byte()
        Return FromHexadecimalString(_values, CStr(_separator))
    End Function

    ''' <summary>
    ''' Returns a copy of the inclusive range beginIndex..endIndex. The input must be non-empty and
    ''' 0 &lt;= beginIndex &lt;= endIndex &lt;= Length - 1. For {10,20,30,40} with 1 and 2, the
    ''' result is {20,30}.
    ''' </summary>
    Public Function SubArray(ByVal _value() As Byte, _
                             ByVal _beginIndex As Integer, _
                             ByVal _endIndex As Integer) As Byte()
        Assert.IsArrayEmptyNot(_value, "_value", True)
        Assert.IsInRange(_beginIndex, "_beginIndex", 0, _value.Length - 1, True)
        Assert.IsInRange(_endIndex, "_endIndex", _beginIndex, _value.Length - 1, True)

        ' VB array declarations give the upper index, so this allocates endIndex - beginIndex + 1
        ' elements, matching the copy count below.
        Dim _valueNew(_endIndex - _beginIndex) As Byte
        Array.Copy(_value, _beginIndex, _valueNew, 0, _endIndex - _beginIndex + 1)
        Return _valueNew
    End Function

    ''' <summary>
    ''' Builds a new array with valueToInsert placed before position index; index may equal
    ''' value.Length, which appends. When either side is empty, the other side is cloned, or Empty
    ''' is returned if both are empty, so the result is never one of the argument arrays.
    ''' </summary>
    Public Function Insert(ByVal _value() As Byte, _
                           ByVal _index As Integer, _
                           ByVal _valueToInsert() As Byte) As Byte()
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)
        Assert.IsInRange(_index, "_index", 0, _value.Length, True)

        Dim _valueNew() As Byte = Nothing
        If (_value.Length + _valueToInsert.Length = 0) Then
            _valueNew = Empty
        ElseIf (_valueToInsert.Length = 0) Then
            _valueNew = CType(_value.Clone, Byte())
        ElseIf (_value.Length = 0) Then
            _valueNew = CType(_valueToInsert.Clone, Byte())
        Else
            ReDim _valueNew(_value.Length + _valueToInsert.Length - 1)
            ' Three copies are made: the bytes before index, then the inserted bytes, then the
            ' rest of value shifted right by the inserted length. For {1,2,3} with index 1 and
            ' insert {9}, the pieces {1}, {9} and {2,3} give {1,9,2,3}.
            Array.Copy(_value, 0, _valueNew, 0, _index)
            Array.Copy(_valueToInsert, 0, _valueNew, _index, _valueToInsert.Length)
            Array.Copy(_value, _index, _valueNew, _index + _valueToInsert.Length, _value.Length - _index)
        End If
        Return _valueNew
    End Function

    Public Function Insert(ByVal _value() As Byte, _
                           ByVal _index As Integer, _
                           ByVal _valueToInsert As Byte) As Byte()
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsInRange(_index, "_index", 0, _value.Length, True)

        Return Insert(_value, _index, New Byte() {_valueToInsert})
    End Function

    ''' <summary>
    ''' A single byte is treated as a one-element array, so index may only be 0 (insert before it)
    ''' or 1 (insert after it).
    ''' </summary>
    Public Function Insert(ByVal _value As Byte, _
                           ByVal _index As Integer, _
                           ByVal _valueToInsert() As Byte) As Byte()
        Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)
        Assert.IsInRange(_index, "_index", 0, 1, True)

        Return Insert(New Byte() {_value}, _index, _valueToInsert)
    End Function

    Public Function Insert(ByVal _value As Byte, _
                           ByVal _index As Integer, _
                           ByVal _valueToInsert As Byte) As Byte()
        Assert.IsInRange(_index, "_index", 0, 1, True)

        Return Insert(New Byte() {_value}, _index, New Byte() {_valueToInsert})
    End Function

    ''' <summary>
    ''' Drops the inclusive range beginIndex..endIndex and joins what is left on each side; the
    ''' bounds rules match SubArray. For {10,20,30,40} removing 1..2, the head is SubArray 0..0 =
    ''' {10}, and the tail SubArray 3..3 = {40} is inserted at its end, giving {10,40}. Removing the
    ''' whole array returns Empty.
    ''' </summary>
    Public Function Remove(ByVal _value() As Byte, _
                           ByVal _beginIndex As Integer, _
                           ByVal _endIndex As Integer) As Byte()
        Assert.IsArrayEmptyNot(_value, "_value", True)
        Assert.IsInRange(_beginIndex, "_beginIndex", 0, _value.Length - 1, True)
        Assert.IsInRange(_endIndex, "_endIndex", _beginIndex, _value.Length - 1, True)

        Dim _valueNew() As Byte = Nothing
        If (_endIndex - _beginIndex + 1 = _value.Length) Then
            _valueNew = Empty
        Else
            ' SubArray rejects an empty range, so the head and tail are taken only when they
            ' contain at least one byte.
            If (_beginIndex >= 1) Then
                _valueNew = SubArray(_value, 0, _beginIndex - 1)
            Else
                _valueNew = Empty
            End If
            If (_endIndex + 1 < _value.Length) Then
                _valueNew = Insert(_valueNew, _valueNew.Length, ByteArray.SubArray(_value, _endIndex + 1, _value.Length - 1))
            End If
        End If
        Return _valueNew
    End Function

    ''' <summary>
    ''' Appends by inserting at index value.Length, so Insert's cloning and Empty rules apply here
    ''' too.
    ''' </summary>
    Public Function Append(ByVal _value() As Byte, _
                           ByVal _valueToInsert() As Byte) As Byte()
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)

        Return Insert(_value, _value.Length, _valueToInsert)
    End Function

    Public Function Append(ByVal _value() As Byte, _
                           ByVal _valueToInsert As Byte) As Byte()
        Assert.IsNullNot(_value, "_value", True)

        Return Append(_value, New Byte() {_valueToInsert})
    End Function

    Public Function Append(ByVal _value As Byte, _
                           ByVal _valueToInsert() As Byte) As Byte()
        Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)

        Return Append(New Byte() {_value}, _valueToInsert)
    End Function

    Public Function Append(ByVal _value As Byte, _
                           ByVal _valueToInsert As Byte) As Byte()
        Return Append(New Byte() {_value}, New Byte() {_valueToInsert})
    End Function

    ''' <summary>
    ''' Tries every start position from 0 to value.Length minus the pattern length and compares byte
    ''' by byte. Matches are recorded as inclusive begin/end ranges in ascending order. If the
    ''' pattern is longer than value, the loop runs zero times and the result is empty. An empty
    ''' value also gives an empty result, while an empty pattern is asserted against.
    ''' </summary>
    Public Function FindOccurrences(ByVal _value() As Byte, _
                                    ByVal _valueToSearch() As Byte) As Occurrence()
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsArrayEmptyNot(_valueToSearch, "_valueToSearch", True)

        Dim _occurrences As List(Of Occurrence) = New List(Of Occurrence)
        If (_value.Length >= 1) Then
            Dim _occurrenceFound As Boolean
            For _index As Integer = 0 To _value.Length - _valueToSearch.Length
                _occurrenceFound = True
                For _index2 As Integer = 0 To _valueToSearch.Length - 1
                    If (_value(_index + _index2) <> _valueToSearch(_index2)) Then
                        _occurrenceFound = False
                        Exit For
                    End If
                Next
                If (_occurrenceFound) Then
                    _occurrences.Add(New Occurrence(_index, _index + _valueToSearch.Length - 1))
                    ' Advancing the loop counter past the match makes matches non-overlapping. In
                    ' {1,1,1}, the pattern {1,1} is found at 0..1 and the scan resumes at 2, which
                    ' is past the last start position, so only one occurrence is reported.
                    ' RemoveOccurrences and ReplaceOccurrences compute their result lengths on
                    ' this basis.
                    _index += _valueToSearch.Length - 1
                End If
            Next
        End If
        Return _occurrences.ToArray
    End Function

    Public Function FindOccurrences(ByVal _value() As Byte, _
                                    ByVal _valueToSearch As Byte) As Occurrence()
        Assert.IsNullNot(_value, "_value", True)

        Return FindOccurrences(_value, New Byte() {_valueToSearch})
    End Function

    ''' <summary>
    ''' Removes every occurrence reported by FindOccurrences and keeps the bytes before the first
    ''' match, between consecutive matches and after the last one. With no match a clone is
    ''' returned; if the matches cover every byte, Empty is returned.
    ''' </summary>
    Public Function RemoveOccurrences(ByVal _value() As Byte, _
                                      ByVal _valueToRemove() As Byte) As Byte()
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsArrayEmptyNot(_valueToRemove, "_valueToRemove", True)

        Dim _valueNew() As Byte = Nothing
        Dim _occurrences() As Occurrence = Nothing
        _occurrences = FindOccurrences(_value, _valueToRemove)
        If (_occurrences.Length = 0) Then
            _valueNew = CType(_value.Clone, Byte())
        Else
            If _value.Length = _occurrences.Length * _valueToRemove.Length Then
                _valueNew = Empty
            Else
                ' The result length is value.Length minus matchCount times the pattern length. For
                ' {1,2,3,2,4} removing {2}, that is 5 - 2 = 3, filled with {1}, {3} and {4} to
                ' give {1,3,4}.
                ReDim _valueNew(_value.Length - _occurrences.Length * _valueToRemove.Length - 1)
                Dim _valueNewIndex As Integer = 0
                If (_occurrences(0).BeginIndex >= 1) Then
                    Array.Copy(_value, 0, _valueNew, _valueNewIndex, _occurrences(0).BeginIndex)
                    _valueNewIndex += _occurrences(0).BeginIndex
                End If
                For _index As Integer = 1 To _occurrences.Length - 1
                    ' The gap between two matches starts after the previous EndIndex and has
                    ' length BeginIndex - previousEndIndex - 1, which is zero for adjacent
                    ' matches.
                    Array.Copy(_value, _occurrences(_index - 1).EndIndex + 1, _valueNew, _valueNewIndex, _occurrences(_index).BeginIndex - _occurrences(_index - 1).EndIndex - 1)
                    _valueNewIndex += _occurrences(_index).BeginIndex - _occurrences(_index - 1).EndIndex - 1
                Next
                If (_occurrences(_occurrences.Length - 1).EndIndex < _value.Length - 1) Then
                    Array.Copy(_value, _occurrences(_occurrences.Length - 1).EndIndex + 1, _valueNew, _valueNewIndex, _value.Length - _occurrences(_occurrences.Length - 1).EndIndex - 1)
                End If
            End If
        End If
        Return _valueNew
    End Function

    Public Function RemoveOccurrences(ByVal _value() As Byte, _
                                      ByVal _valueToRemove As Byte) As Byte()
        Assert.IsNullNot(_value, "_value", True)

        Return RemoveOccurrences(_value, New Byte() {_valueToRemove})
    End Function

    ''' <summary>
    ''' Works like RemoveOccurrences but writes valueToReplace in place of each match. An empty
    ''' valueToReplace yields the same bytes as removal, and no match returns a clone.
    ''' </summary>
    Public Function ReplaceOccurrences(ByVal _value() As Byte, _
                                       ByVal _valueToSearch() As Byte, _
                                       ByVal _valueToReplace() As Byte) As Byte()
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsArrayEmptyNot(_valueToSearch, "_valueToSearch", True)
        Assert.IsNullNot(_valueToReplace, "_valueToReplace", True)


        Dim _valueNew() As Byte = Nothing
        Dim _occurrences() As Occurrence = Nothing
        _occurrences = FindOccurrences(_value, _valueToSearch)
        If (_occurrences.Length = 0) Then
            _valueNew = CType(_value.Clone, Byte())
        Else
            ' The new length is value.Length - matches * searchLength + matches * replaceLength.
            ' For {1,2,3,2} replacing {2} with {9,9}, that is 4 - 2 + 4 = 6, filled as {1}, {9,9},
            ' {3}, {9,9} to give {1,9,9,3,9,9}. The last match ends at the final index, so no tail
            ' is copied.
            ReDim _valueNew( _
                _value.Length - _occurrences.Length * _valueToSearch.Length + _
                _occurrences.Length * _valueToReplace.Length - 1)
            Dim _valueNewIndex As Integer = 0
            ' Both branches write the first replacement; the prefix before it is copied only when
            ' the first match does not start at index 0.
            If (_occurrences(0).BeginIndex >= 1) Then
                Array.Copy(_value, 0, _valueNew, _valueNewIndex, _occurrences(0).BeginIndex)
                _valueNewIndex += _occurrences(0).BeginIndex

                Array.Copy(_valueToReplace, 0, _valueNew, _valueNewIndex, _valueToReplace.Length)
                _valueNewIndex += _valueToReplace.Length
            Else
                Array.Copy(_valueToReplace, 0, _valueNew, _valueNewIndex, _valueToReplace.Length)
                _valueNewIndex += _valueToReplace.Length
            End If
            For _index As Integer = 1 To _occurrences.Length - 1
                Array.Copy(_value, _occurrences(_index - 1).EndIndex + 1, _valueNew, _valueNewIndex, _occurrences(_index).BeginIndex - _occurrences(_index - 1).EndIndex - 1)
                _valueNewIndex += _occurrences(_index).BeginIndex - _occurrences(_index - 1).EndIndex - 1

                Array.Copy(_valueToReplace, 0, _valueNew, _valueNewIndex, _valueToReplace.Length)
                _valueNewIndex += _valueToReplace.Length
            Next
            If (_occurrences(_occurrences.Length - 1).EndIndex < _value.Length - 1) Then
                Array.Copy(_value, _occurrences(_occurrences.Length - 1).EndIndex + 1, _valueNew, _valueNewIndex, _value.Length - _occurrences(_occurrences.Length - 1).EndIndex - 1)
            End If
        End If
        Return _valueNew
    End Function

    Public Function ReplaceOccurrences(ByVal _value() As Byte, ByVal _valueToSearch() As Byte, ByVal _valueToReplace As Byte) As Byte()
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsArrayEmptyNot(_valueToSearch, "_valueToSearch", True)

        Return ReplaceOccurrences(_value, _valueToSearch, New Byte() {_valueToReplace})
    End Function

    Public Function ReplaceOccurrences(ByVal _value() As Byte, ByVal _valueToSearch As Byte, ByVal _valueToReplace() As Byte) As Byte()
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsNullNot(_valueToReplace, "_valueToReplace", True)

        Return ReplaceOccurrences(_value, New Byte() {_valueToSearch}, _valueToReplace)
    End Function

    Public Function ReplaceOccurrences(ByVal _value() As Byte, ByVal _valueToSearch As Byte, ByVal _valueToReplace As Byte) As Byte()
        Assert.IsNullNot(_value, "_value", True)

        Return ReplaceOccurrences(_value, New Byte() {_valueToSearch}, New Byte() {_valueToReplace})
    End Function

    ''' <summary>
    ''' Returns a new array with the byte order reversed, so {1,2,3} becomes {3,2,1}; an empty input
    ''' gives a new empty array.
    ''' </summary>
    Public Function Invert(ByVal _value() As Byte) As Byte()
        Assert.IsNullNot(_value, "_value", True)

        Dim _valueNew() As Byte = CType(Array.CreateInstance(GetType(Byte), _value.Length), Byte())
        For _index As Integer = 0 To _value.Length - 1
            _valueNew(_index) = _value(_value.Length - _index - 1)
        Next
        Return _valueNew
    End Function

    ''' <summary>
    ''' Compares contents, not references. Two Nothing arrays are equal, and one Nothing with one
    ''' array is not. Arrays of different lengths are not equal, and two empty arrays are. Otherwise
    ''' the first differing byte ends the loop with False. These checks pass False as the last
    ''' argument and use the returned Boolean as a condition, where the other methods pass True.
    ''' </summary>
    Public Function AreEqual(ByVal _valueFirst() As Byte, _
                             ByVal _valueSecond() As Byte) As Boolean
        Dim _return As Boolean = False
        If Assert.IsNull(_valueFirst, "_valueFirst", False) AndAlso _
           Assert.IsNull(_valueSecond, "_valueSecond", False) Then
            _return = True
        ElseIf Assert.IsNullNot(_valueFirst, "_valueFirst", False) AndAlso _
               Assert.IsNullNot(_valueSecond, "_valueSecond", False) AndAlso _
               Assert.IsInRange(_valueFirst.Length, "_valueFirst.Length", _valueSecond.Length, _valueSecond.Length, False) Then
            If Assert.IsInRange(_valueFirst.Length, "_valueFirst.Length", 0, 0, False) Then
                _return = True
            Else
                _return = True
                For _index As Integer = 0 To _valueFirst.Length - 1
                    If (_valueFirst(_index) <> _valueSecond(_index)) Then
                        _return = False
                        Exit For
                    End If
                Next
            End If
        End If
        Return _return
    End Function

End Module
End Namespace
