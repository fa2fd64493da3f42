Imports System.Text
Namespace Primitives
''' <summary>Extends the functionality of arrays of 64 bit integer.</summary>
<Serializable, DebuggerStepThrough> _
Public Module Int64Array
#Region "Fields"
    ''' <summary>Represents an empty array of 64-bit integer.</summary>
    Public ReadOnly [Empty] As Long() = CType(Array.CreateInstance(GetType(Long), 0), Long())
#End Region
#Region "Utilities"
#Region "Conversion"
    ''' <summary>Converts All Values Of An Array Of 64-Bit Integer To Their 
    ''' Hexadecimal Representation, And Then Joins Them Together Into A String, 
    ''' Separated By A String.</summary>
    ''' <param name="_values">The array to convert.</param>
    ''' <param name="_separator">The string to use as separator.</param>
    ''' <return>Hexadecimal string of values of the array.</return>
    Public Function ToHexadecimalString(ByVal _values As Long(), ByVal _separator As String) As String
        'Assert Argument
        Assert.IsNullNot(_values, "_values", True)
        ' The separator must not be empty. Values are joined in array order, and an empty array
        ' gives an empty string.
        Assert.IsEmptyNot(_separator, "_separator", True)
        'Logic
        Dim _returnValue As New StringBuilder(String.Empty)
        Dim _counterOne As Integer
        'Iterate the array and convert each of its values but the last into string and 
        ' append its representation and the separator to the StringBuilder
        For _counterOne = 0 To (_values.Length - 2)
            ' The loop stops at Length - 2, so every value except the last is followed by the
            ' separator. For {a, b, c} the output is a, separator, b, separator, c. With fewer
            ' than two values the body never runs.
            _returnValue.Append(Int64.ToHexadecimalString(_values(_counterOne)))
            _returnValue.Append(_separator)
        Next
        'Convert the last value of the array into string and 
        ' append its representation to the StringBuilder
        If _values.Length >= 1 Then
            ' Guarded so that an empty array reads no element. A single value gives its text
            ' alone, with no separator.
            _returnValue.Append(Int64.ToHexadecimalString(_values(_values.Length - 1)))
        End If
        'Return result
        Return _returnValue.ToString
    End Function
    ''' <summary>Converts All Values Of An Array Of 64-Bit Integer To Their 
    ''' Hexadecimal Representation, And Then Joins Them Together Into A String, 
    ''' Separated By A Character.
    ''' </summary>
    ''' <param name="_values">The array to convert.</param>
    ''' <param name="_separator">The character to use as separator.</param>
    ''' <return>Hexadecimal string of values of the array.</return>
    Public Function ToHexadecimalString(ByVal _values As Long(), ByVal _separator As Char) As String
        'Logic
        Dim _returnValue As String = Primitives.Int64Array.ToHexadecimalString(_values, CStr(_separator))
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Performs A Reverse Of Int64Array.ToHexadecimalString().</summary>
    ''' <param name="_values">The hexadecimal string to parse.</param>
    ''' <param name="_separator">The string to use as separator.</param>
    ''' <return>Array of values of the string in hexadecimal format.</return>
    Public Function FromHexadecimalString(ByVal _values As String, ByVal _separator As String) As Long()
        'Assert argument
        Assert.IsNullNot(_values, "_values", True)
        ' The separator must be non-empty, since Split would otherwise never advance through the
        ' string.
        Assert.IsEmptyNot(_separator, "_separator", True)
        'Assert sub-values
        Dim _valueString As String
        ' Every part is checked against the hexadecimal pattern before any part is converted, so
        ' one bad part stops the whole call before any value is returned. Adjacent or trailing
        ' separators yield empty parts, which the pattern does not match. "A,,B" and "A,B," both
        ' contain an empty part.
        For Each _valueString In Primitives.String.Split(_values, _separator)
            Assert.IsInRegularExpression(_valueString, "_value", RegularExpressions.Repository.HexadecimalNumber, True)
        Next
        'Logic
        Dim _valuesStringArray As String() = Primitives.String.Split(_values, _separator)
        ' An empty input string splits into no parts, so it yields an empty array, matching what
        ' ToHexadecimalString produces for an empty array.
        Dim _returnValue As New List(Of Long)
        Dim _valueString2 As String
        For Each _valueString2 In _valuesStringArray
            ' Values are added in the order they appear in the string, so the order written by
            ' ToHexadecimalString is kept.
            _returnValue.Add(Int64.FromHexadecimalString(_valueString2))
        Next
        'Return result
        Return _returnValue.ToArray
    End Function
    ''' <summary>Performs A Reverse Of Int64Array.ToHexadecimalString().</summary>
    ''' <param name="_values">The hexadecimal string to parse.</param>
    ''' <param name="_separator">The character to use as separator.</param>
    ''' <return>Array of values of the string in hexadecimal format.</return>
    Public Function FromHexadecimalString(ByVal _values As String, ByVal _separator As Char) As Long()
        'Logic
        Dim _returnValue As Long() = Primitives.Int64Array.FromHexadecimalString(_values, CStr(_separator))
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "SubArray"
    ''' <summary>Gets The Values From The Specified Range.</summary>
    ''' <param name="_value">The array.</param>
    ''' <param name="_beginIndex">The index where the range begins.</param>
    ''' <param name="_endIndex">The index where the range ends.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function SubArray(ByVal _value As Long(), _
                             ByVal _beginIndex As Integer, _
                             ByVal _endIndex As Integer) As Long()
        'Assert arguments
        Assert.IsArrayEmptyNot(_value, "_value", True)
        ' The array must hold at least one value. Both indices are inclusive, and _endIndex may
        ' not be below _beginIndex, so the result always has at least one value.
        Assert.IsInRange(_beginIndex, "_beginIndex", 0, _value.Length - 1, True)
        Assert.IsInRange(_endIndex, "_endIndex", _beginIndex, _value.Length - 1, True)
        'Logic
        Dim _returnValue As Long() = New Long(_endIndex - _beginIndex) {}
        ' The count is _endIndex - _beginIndex + 1 because the end is inclusive. {10, 20, 30, 40}
        ' with 1 and 2 copies two values and gives {20, 30}.
        Array.Copy(_value, _beginIndex, _returnValue, 0, _endIndex - _beginIndex + 1)
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "Insert"
    ''' <summary>Inserts The Values Of The Second Array At The Specified Index.</summary>
    ''' <param name="_value">The first array.</param>
    ''' <param name="_index">The index where the insertion begins.</param>
    ''' <param name="_valueToInsert">The second array.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function Insert(ByVal _value As Long(), _
                           ByVal _index As Integer, _
                           ByVal _valueToInsert As Long()) As Long()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)
        ' _index may equal _value.Length, which means inserting after the last value. Append
        ' relies on this.
        Assert.IsInRange(_index, "_index", 0, _value.Length, True)
        'Logic
        Dim _returnValue As Long() = Nothing
        ' Each shortcut returns either the shared zero-length Empty array or a clone, so the
        ' caller never receives one of the argument arrays.
        If _value.Length + _valueToInsert.Length = 0 Then
            _returnValue = [Empty]
        ElseIf _valueToInsert.Length = 0 Then
            _returnValue = CType(_value.Clone, Long())
        ElseIf _value.Length = 0 Then
            _returnValue = CType(_valueToInsert.Clone, Long())
        Else
            ' Three copies are made: the values before _index, then the inserted values, then the
            ' rest of the original shifted right. {1, 2, 3} at 1 with {9, 8} gives {1, 9, 8, 2,
            ' 3}.
            _returnValue = New Long(_value.Length + _valueToInsert.Length - 1) {}
            Array.Copy(_value, 0, _returnValue, 0, _index)
            Array.Copy(_valueToInsert, 0, _returnValue, _index, _valueToInsert.Length)
            Array.Copy(_value, _index, _returnValue, _index + _valueToInsert.Length, _value.Length - _index)
        End If
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Inserts The Specified Value At The Specified Index.</summary>
    ''' <param name="_value">The array.</param>
    ''' <param name="_index">The index where the insertion begins.</param>
    ''' <param name="_valueToInsert">The value to insert.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function Insert(ByVal _value As Long(), _
                           ByVal _index As Integer, _
                           ByVal _valueToInsert As Long) As Long()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        ' This is the same range as the array overload, 0 to _value.Length inclusive.
        Assert.IsInRange(_index, "_index", 0, _value.Length, True)
        'Logic
        Dim _returnValue As Long() = Insert(_value, _index, New Long() {_valueToInsert})
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Inserts The Values Of The Specified Array At The Specified Index 
    ''' Of The Specified Value.</summary>
    ''' <param name="_value">The value.</param>
    ''' <param name="_index">The index where the insertion begins.</param>
    ''' <param name="_valueToInsert">The array to insert.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function Insert(ByVal _value As Long, _
                           ByVal _index As Integer, _
                           ByVal _valueToInsert As Long()) As Long()
        'Assert arguments
        Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)
        ' A single value acts as a one-value array, so only 0 (before it) or 1 (after it) is
        ' valid. Insert(5, 0, {7}) gives {7, 5}.
        Assert.IsInRange(_index, "_index", 0, 1, True)
        'Logic
        Dim _returnValue As Long() = Insert(New Long() {_value}, _index, _valueToInsert)
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Inserts The Second Value At The Specified Index Of The First Value.</summary>
    ''' <param name="_value">The first value.</param>
    ''' <param name="_index">The index where the insertion begins.</param>
    ''' <param name="_valueToInsert">The second value.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function Insert(ByVal _value As Long, _
                           ByVal _index As Integer, _
                           ByVal _valueToInsert As Long) As Long()
        'Assert arguments
        Assert.IsInRange(_index, "_index", 0, 1, True)
        'Logic
        Dim _returnValue As Long() = Insert(New Long() {_value}, _index, New Long() {_valueToInsert})
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "Remove"
    ''' <summary>Removes All The Values From The Specified Range.</summary>
    ''' <param name="_value">The array.</param>
    ''' <param name="_beginIndex">The index where the removal begins.</param>
    ''' <param name="_endIndex">The index where the removal ends.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function Remove(ByVal _value As Long(), _
                           ByVal _beginIndex As Integer, _
                           ByVal _endIndex As Integer) As Long()
        'Assert arguments
        Assert.IsArrayEmptyNot(_value, "_value", True)
        ' The range is inclusive and must lie inside a non-empty array.
        Assert.IsInRange(_beginIndex, "_beginIndex", 0, _value.Length - 1, True)
        Assert.IsInRange(_endIndex, "_endIndex", _beginIndex, _value.Length - 1, True)
        'Logic
        Dim _returnValue As Long() = Nothing
        ' Removing every value returns the shared Empty array.
        If _endIndex - _beginIndex + 1 = _value.Length Then
            _returnValue = [Empty]
        Else
            ' SubArray cannot produce an empty range, so when the removal starts at 0 the kept
            ' prefix is Empty instead.
            If _beginIndex >= 1 Then
                _returnValue = SubArray(_value, 0, _beginIndex - 1)
            Else
                _returnValue = [Empty]
            End If
            ' A suffix is kept only when the removal stops before the last value. {1, 2, 3, 4, 5}
            ' with 1 and 2 keeps {1} and {4, 5}, giving {1, 4, 5}.
            If _endIndex + 1 < _value.Length Then
                _returnValue = Insert(_returnValue, _returnValue.Length, _
                                      SubArray(_value, _endIndex + 1, _value.Length - 1))
            End If
        End If
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "Append"
    ''' <summary>Appends The Values Of The Second Array To The First Array.</summary>
    ''' <param name="_value">The first array.</param>
    ''' <param name="_valueToInsert">The second array.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function Append(ByVal _value As Long(), ByVal _valueToInsert As Long()) As Long()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        ' Appending is an insertion at _value.Length, so the result is a new array or the shared
        ' Empty, never an argument.
        Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)
        'Logic
        Dim _returnValue As Long() = Insert(_value, _value.Length, _valueToInsert)
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Appends The Specified Value To The Array.</summary>
    ''' <param name="_value">The array.</param>
    ''' <param name="_valueToInsert">The value to append.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function Append(ByVal _value As Long(), ByVal _valueToInsert As Long) As Long()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        'Logic
        Dim _returnValue As Long() = Append(_value, New Long() {_valueToInsert})
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Appends The Values Of The Specified Array To The Specified Value.</summary>
    ''' <param name="_value">The value.</param>
    ''' <param name="_valueToInsert">The array to append.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function Append(ByVal _value As Long, ByVal _valueToInsert As Long()) As Long()
        'Assert arguments
        Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)
        'Logic
        Dim _returnValue As Long() = Append(New Long() {_value}, _valueToInsert)
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Appends The Second Value To The First Value.</summary>
    ''' <param name="_value">The first value.</param>
    ''' <param name="_valueToInsert">The second value.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function Append(ByVal _value As Long, ByVal _valueToInsert As Long) As Long()
        'Logic
        Dim _returnValue As Long() = Append(New Long() {_value}, New Long() {_valueToInsert})
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "Search"
    ''' <summary>Finds The Occurrences Of An Array.</summary>
    ''' <param name="_value">The array to search.</param>
    ''' <param name="_valueToSearch">The array to find.</param>
    ''' <return>Occurrence array.</return>
    Public Function FindOccurrences(ByVal _value As Long(), ByVal _valueToSearch As Long()) As Occurrence()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        ' The array to find must not be empty. The array to search may be empty, and then it
        ' yields no occurrences.
        Assert.IsArrayEmptyNot(_valueToSearch, "_valueToSearch", True)
        'Logic
        Dim _returnValue As New List(Of Occurrence)
        If _value.Length >= 1 Then
            Dim _counterOne As Integer
            Dim _isMatch As Boolean
            Dim _counterTwo As Integer
            ' The last start that leaves room for the whole pattern is Length minus the pattern
            ' length. When the pattern is longer, the bound is negative and the loop never runs.
            For _counterOne = 0 To (_value.Length - _valueToSearch.Length)
                _isMatch = True
                For _counterTwo = 0 To (_valueToSearch.Length - 1)
                    If _value(_counterOne + _counterTwo) <> _valueToSearch(_counterTwo) Then
                        _isMatch = False
                        Exit For
                    End If
                Next
                If _isMatch Then
                    _returnValue.Add(New Occurrence( _
                        _counterOne, _counterOne + _valueToSearch.Length - 1))
                    ' This skips past the match, and the loop step adds one more, so matches never
                    ' overlap and come in ascending order. {1, 1, 1} searched for {1, 1} gives
                    ' only 0 to 1.
                    _counterOne += (_valueToSearch.Length - 1)
                End If
            Next
        End If
        'Return array of values
        Return _returnValue.ToArray
    End Function
    ''' <summary>Finds The Occurrences Of A Value.</summary>
    ''' <param name="_value">The array to search.</param>
    ''' <param name="_valueToSearch">The value to find.</param>
    ''' <return>Occurrence array.</return>
    Public Function FindOccurrences(ByVal _value As Long(), ByVal _valueToSearch As Long) As Occurrence()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        'Logic
        Dim _returnValue As Occurrence() = FindOccurrences(_value, New Long() {_valueToSearch})
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "RemoveOccurrences"
    ''' <summary>Removes All Occurrences Of An Array.</summary>
    ''' <param name="_value">The array.</param>
    ''' <param name="_valueToRemove">The array to remove.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function RemoveOccurrences(ByVal _value As Long(), ByVal _valueToRemove As Long()) As Long()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsArrayEmptyNot(_valueToRemove, "_valueToRemove", True)
        'Logic
        Dim _occurrences As Occurrence()
        Dim _returnValue As Long() = Nothing
        ' The copy arithmetic below depends on the occurrences being ascending and
        ' non-overlapping, as FindOccurrences returns them.
        _occurrences = FindOccurrences(_value, _valueToRemove)
        If _occurrences.Length = 0 Then
            ' When nothing matches, a copy is returned, not the argument array.
            _returnValue = CType(_value.Clone, Long())
        ElseIf _value.Length = _occurrences.Length * _valueToRemove.Length Then
            _returnValue = [Empty]
        Else
            ' The result length is the original length less the matched values. {5, 1, 2, 6, 1, 2}
            ' without {1, 2} is 6 - 2 * 2 = 2, giving {5, 6}.
            _returnValue = New Long(_value.Length - _occurrences.Length * _valueToRemove.Length - 1) {}
            Dim _position As Integer = 0
            If _occurrences(0).BeginIndex >= 1 Then
                Array.Copy(_value, 0, _returnValue, _position, _occurrences(0).BeginIndex)
                _position += _occurrences(0).BeginIndex
            End If
            Dim _counter As Integer
            For _counter = 1 To (_occurrences.Length - 1)
                ' This copies the gap between two matches: this BeginIndex minus the previous
                ' EndIndex minus 1. Adjacent matches give a zero-length copy.
                Array.Copy(_value, _occurrences(_counter - 1).EndIndex + 1, _returnValue, _position, _
                           _occurrences(_counter).BeginIndex - _occurrences(_counter - 1).EndIndex - 1)
                _position += (_occurrences(_counter).BeginIndex - _occurrences(_counter - 1).EndIndex - 1)
            Next
            ' The tail after the last match is copied only when that match does not end at the
            ' last value.
            If _occurrences(_occurrences.Length - 1).EndIndex < _value.Length - 1 Then
                Array.Copy(_value, _occurrences(_occurrences.Length - 1).EndIndex + 1, _returnValue, _position, _
                           _value.Length - _occurrences(_occurrences.Length - 1).EndIndex - 1)
            End If
        End If
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Removes All Occurrences Of A Value.</summary>
    ''' <param name="_value">The array.</param>
    ''' <param name="_valueToRemove">The value to remove.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function RemoveOccurrences(ByVal _value As Long(), ByVal _valueToRemove As Long) As Long()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        'Logic
        Dim _returnValue As Long() = RemoveOccurrences(_value, New Long() {_valueToRemove})
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "ReplaceOccurrences"
    ''' <summary>Replaces All Occurrences Of An Array With Another Array.</summary>
    ''' <param name="_value">The array.</param>
    ''' <param name="_valueToSearch">The array to find.</param>
    ''' <param name="_valueToReplace">The array to replace with.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function ReplaceOccurrences(ByVal _value As Long(), _
                                       ByVal _valueToSearch As Long(), _
                                       ByVal _valueToReplace As Long()) As Long()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsArrayEmptyNot(_valueToSearch, "_valueToSearch", True)
        ' The replacement may be empty, in which case matches are simply dropped.
        Assert.IsNullNot(_valueToReplace, "_valueToReplace", True)
        'Logic
        Dim _occurrences As Occurrence()
        Dim _returnValue As Long() = Nothing
        _occurrences = FindOccurrences(_value, _valueToSearch)
        If _occurrences.Length = 0 Then
            ' When nothing matches, a copy is returned, not the argument array.
            _returnValue = CType(_value.Clone, Long())
        Else
            ' Each match swaps _valueToSearch.Length values for _valueToReplace.Length values. {5,
            ' 1, 2, 6} replacing {1, 2} with {9} gives 4 - 2 + 1 = 3 values, {5, 9, 6}.
            _returnValue = New Long(_value.Length - _occurrences.Length * _valueToSearch.Length + _
                                    _occurrences.Length * _valueToReplace.Length - 1) {}
            Dim _position As Integer = 0
            ' Both branches write the replacement for the first match. The values before it are
            ' copied first only when that match does not start at 0.
            If _occurrences(0).BeginIndex >= 1 Then
                Array.Copy(_value, 0, _returnValue, _position, _occurrences(0).BeginIndex)
                _position += _occurrences(0).BeginIndex
                Array.Copy(_valueToReplace, 0, _returnValue, _position, _valueToReplace.Length)
                _position += _valueToReplace.Length
            Else
                Array.Copy(_valueToReplace, 0, _returnValue, _position, _valueToReplace.Length)
                _position += _valueToReplace.Length
            End If
            Dim _counter As Integer
            For _counter = 1 To (_occurrences.Length - 1)
                ' For each later match, the gap since the previous match is copied first, then the
                ' replacement.
                Array.Copy(_value, _occurrences(_counter - 1).EndIndex + 1, _returnValue, _position, _
                           _occurrences(_counter).BeginIndex - _occurrences(_counter - 1).EndIndex - 1)
                _position += (_occurrences(_counter).BeginIndex - _occurrences(_counter - 1).EndIndex - 1)
                Array.Copy(_valueToReplace, 0, _returnValue, _position, _valueToReplace.Length)
                _position += _valueToReplace.Length
            Next
            ' The values after the last match are copied only when that match does not end the
            ' array.
            If _occurrences(_occurrences.Length - 1).EndIndex < _value.Length - 1 Then
                Array.Copy(_value, _occurrences(_occurrences.Length - 1).EndIndex + 1, _returnValue, _position, _
                           _value.Length - _occurrences(_occurrences.Length - 1).EndIndex - 1)
            End If
        End If
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Replaces All Occurrences Of An Array With A Value.</summary>
    ''' <param name="_value">The array.</param>
    ''' <param name="_valueToSearch">The array to find.</param>
    ''' <param name="_valueToReplace">The value to replace with.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function ReplaceOccurrences(ByVal _value As Long(), _
                                       ByVal _valueToSearch As Long(), _
                                       ByVal _valueToReplace As Long) As Long()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsArrayEmptyNot(_valueToSearch, "_valueToSearch", True)
        'Logic
        Dim _returnValue As Long() = ReplaceOccurrences(_value, _valueToSearch, New Long() {_valueToReplace})
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Replaces All Occurrences Of A Value With An Array.</summary>
    ''' <param name="_value">The array.</param>
    ''' <param name="_valueToSearch">The value to find.</param>
    ''' <param name="_valueToReplace">The array to replace with.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function ReplaceOccurrences(ByVal _value As Long(), _
                                       ByVal _valueToSearch As Long, _
                                       ByVal _valueToReplace As Long()) As Long()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        Assert.IsNullNot(_valueToReplace, "_valueToReplace", True)
        'Logic
        Dim _returnValue As Long() = ReplaceOccurrences(_value, New Long() {_valueToSearch}, _valueToReplace)
        'Return result
        Return _returnValue
    End Function
    ''' <summary>Replaces All Occurrences Of A Value With Another Value.</summary>
    ''' <param name="_value">The array.</param>
    ''' <param name="_valueToSearch">The value to find.</param>
    ''' <param name="_valueToReplace">The value to replace with.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function ReplaceOccurrences(ByVal _value As Long(), _
                                       ByVal _valueToSearch As Long, _
                                       ByVal _valueToReplace As Long) As Long()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        'Logic
        Dim _returnValue As Long() = ReplaceOccurrences(_value, New Long() {_valueToSearch}, New Long() {_valueToReplace})
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "Invert"
    ''' <summary>Reverses The Order Of The Values Of The Array.</summary>
    ''' <param name="_value">The array.</param>
    ''' <return>An array of 64-bit integer.</return>
    Public Function Invert(ByVal _value As Long()) As Long()
        'Assert arguments
        Assert.IsNullNot(_value, "_value", True)
        'Logic
        Dim _returnValue As Long() = CType(Array.CreateInstance(GetType(Long), _value.Length), Long())
        Dim _counter As Integer
        For _counter = 0 To (_value.Length - 1)
            ' Values are read from the end, so {1, 2, 3} gives {3, 2, 1}. An empty input gives a
            ' new empty array, not the shared Empty.
            _returnValue(_counter) = _value(_value.Length - _counter - 1)
        Next
        'Return result
        Return _returnValue
    End Function
#End Region
#Region "Compare"
    ''' <summary>Determines Whether Two Arrays Hold The Same Values.</summary>
    ''' <param name="_valueFirst">The first array.</param>
    ''' <param name="_valueSecond">The second array.</param>
    ''' <return>True if the arrays are equal.</return>
    Public Function AreEqual(ByVal _valueFirst As Long(), ByVal _valueSecond As Long()) As Boolean
        'Logic
        Dim _returnValue As Boolean = False
        ' The checks are used here as Boolean tests. Two null arrays are equal, while one null and
        ' one non-null array fall through both branches and give False. AndAlso keeps the length
        ' test, an IsInRange with equal bounds, from reading Length until both null checks have
        ' passed.
        If Assert.IsNull(_valueFirst, "_valueFirst", False) AndAlso _
           Assert.IsNull(_valueSecond, "_valueSecond", False) Then
            _returnValue = True
        ElseIf Assert.IsNullNot(_valueFirst, "_valueFirst", False) AndAlso _
               Assert.IsNullNot(_valueSecond, "_valueSecond", False) AndAlso _
               Assert.IsInRange(_valueFirst.Length, "_valueFirst.Length", _valueSecond.Length, _valueSecond.Length, False) Then
            ' Two empty arrays of equal length are equal without comparing any values.
            If Assert.IsInRange(_valueFirst.Length, "_valueFirst.Length", 0, 0, False) Then
                _returnValue = True
            Else
                _returnValue = True
                Dim _counter As Integer
                For _counter = 0 To (_valueFirst.Length - 1)
                    ' The first differing position ends the comparison with False.
                    If _valueFirst(_counter) <> _valueSecond(_counter) Then
                        _returnValue = False
                        Exit For
                    End If
                Next
            End If
        End If
        'Return result
        Return _returnValue
    End Function
#End Region
#End Region
End Module
End Namespace
