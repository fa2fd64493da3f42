#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports System.Text

#End Region

Namespace Primitives


	''' <summary>
	''' Extends the <see cref="Global.System.Int32">Int32</see> array type.
	''' </summary>
	<Global.System.Serializable()> _
	<Global.System.Diagnostics.DebuggerStepThrough()> _
	Public Module Int32Array


#Region " Methods "

		''' <summary>
		''' Represents an empty <see cref="Global.System.Int32">Int32</see> array.
		''' </summary>
		Public ReadOnly Empty(-1) As Integer


		''' <summary>
		''' Converts an array of integer values to an hexadecimal string where values are separated by a specified caracter.
		''' </summary>
		''' <param name="_values">The array to be converted.</param>
		''' <param name="_separator">The caracter that will be used to separate values in the hexadecimal sring.</param>
		''' <returns>An hexadecimal string where values are separated by the specified caracter.</returns>
		Public Function ToHexadecimalString( _
		 ByVal _values() As Integer, _
		 ByVal _separator As String _
		) As String

			' Each value is written by Int32.ToHexadecimalString and joined with the separator,
			' and an empty array gives an empty string. The separator must not be empty, because
			' FromHexadecimalString needs it to split the values apart again.
			Assert.IsNullNot(_values, "_values", True)
			Assert.IsEmptyNot(_separator, "_separator", True)

			Dim _string As StringBuilder = New StringBuilder(String.Empty)

			Dim _counter As Integer

			' The loop stops one short of the last value, so every value except the last is
			' followed by the separator. For arrays of length 0 or 1 the body never runs.
			For _counter = 0 To _values.Length - 2

				_string.Append(Int32.ToHexadecimalString(_values(_counter)))
				_string.Append(_separator)

			Next

			' This guard covers the empty array, where the last index would be -1. Three values
			' and "," give three hexadecimal parts with two separators between them.
			If (_values.Length >= 1) Then
				_string.Append(Int32.ToHexadecimalString(_values(_values.Length - 1)))
			End If

			Return _string.ToString( _
			 )

		End Function


		''' <summary>
		''' Converts an array of integer values to an hexadecimal string where values are separated by a specified caracter.
		''' </summary>
		''' <param name="_values">The array to be converted.</param>
		''' <param name="_separator">The caracter that will be used to separate values in the hexadecimal sring.</param>
		''' <returns>An hexadecimal string where values are separated by the specified caracter.</returns>
		Public Function ToHexadecimalString( _
		 ByVal _values() As Integer, _
		 ByVal _separator As Char _
		) As String

			Return ToHexadecimalString( _
			 _values, _
			 CStr(_separator) _
			 )

		End Function


		''' <summary>
		''' Converts an hexadecimal string where values are separated by a specified string into an array of integer values.
		''' </summary>
		''' <param name="_values">The hexadecimal string to be converted into an array of integers.</param>
		''' <param name="_separator">The string used to separate the values in the hexadecimal string.</param>
		''' <returns>An array which represents the converted array of <paramref name="_values">_values</paramref> with the values separated by the specified  string <paramref name="_separator">_separator</paramref>.</returns>
		Public Function FromHexadecimalString( _
		 ByVal _values As String, _
		 ByVal _separator As String _
		) As Integer()

			' Every piece between separators must be one or more hexadecimal digits, with no sign,
			' prefix or whitespace. So an empty piece from a leading, trailing or doubled
			' separator is rejected. All pieces are checked before any is converted, so a bad
			' piece fails the call without a partial result.
			Assert.IsNullNot(_values, "_values", True)
			Assert.IsEmptyNot(_separator, "_separator", True)

			For Each _value As String In [String].Split(_values, _separator)

				Assert.IsInRegularExpression(_value, "_value", "^([0-9a-fA-F]{1})([0-9a-fA-F]{1})*$", True)

			Next

			Dim _valuesArray() As String = [String].Split(_values, _separator)
			Dim _list As List(Of Integer) = New List(Of Integer)

			For Each _value As String In _valuesArray

				' Values keep the order of the pieces in the text.
				_list.Add(Int32.FromHexadecimalString(_value))

			Next

			Return _list.ToArray( _
			 )

		End Function


		''' <summary>
		''' Converts an hexadecimal string where values are separated by a specified caracter into an array of integer values.
		''' </summary>
		''' <param name="_values">The hexadecimal string to be converted into an array of integers.</param>
		''' <param name="_separator">The caracter used to separate the values in the hexadecimal string.</param>
		''' <returns>An array which represents the converted array of <paramref name="_values">_values</paramref> with the values separated by the specified  string <paramref name="_separator">_separator</paramref>.</returns>
		Public Function FromHexadecimalString( _
		 ByVal _values As String, _
		 ByVal _separator As Char _
		) As Integer()

			Return FromHexadecimalString( _
			 _values, _
			 CStr(_separator) _
			)

		End Function


		''' <summary>
		''' Returns a sub array from a desired array using start and end positions.
		''' </summary>
		''' <param name="_value">The array from which the sub array will be extracted.</param>
		''' <param name="_beginIndex">The initial position from which the characteres are taken.</param>
		''' <param name="_endIndex">The end position until which the characters are taken.</param>
		''' <returns>The subarray whose begins at the <paramref name="_beginIndex">_beginIndex</paramref> position and ends at the <paramref name="_endIndex">_endIndex</paramref> position.</returns>
		Public Function SubArray( _
		 ByVal _value() As Integer, _
		 ByVal _beginIndex As Integer, _
		 ByVal _endIndex As Integer _
		) As Integer()

			' Returns a new array holding the values from _beginIndex to _endIndex, both
			' inclusive. The checks require a non-empty array and 0 <= _beginIndex <= _endIndex <=
			' Length - 1, so the result always has at least one value.
			Assert.IsArrayEmptyNot(_value, "_value", True)
			Assert.IsInRange(_beginIndex, "_beginIndex", 0, _value.Length - 1, True)
			Assert.IsInRange(_endIndex, "_endIndex", _beginIndex, _value.Length - 1, True)

			' A VB array declaration gives the upper bound, so this holds _endIndex - _beginIndex
			' + 1 values. Example: {5, 6, 7, 8} with 1 and 2 gives {6, 7}.
			Dim _buffer(_endIndex - _beginIndex) As Integer
			Array.Copy(_value, _beginIndex, _buffer, 0, _endIndex - _beginIndex + 1)

			Return _buffer

		End Function

		''' <summary>
		''' Inserts a value into the array at a given index.
		''' </summary>
		''' <param name="_value">The array in which <paramref name="_valueToInsert">_valueToInsert</paramref> is inserted.</param>
		''' <param name="_index">The position in <paramref name="_value">_value</paramref> to insert <paramref name="_valueToInsert">_valueToInsert</paramref>.</param>
		''' <param name="_valueToInsert">The values to insert in <paramref name="_value">_value</paramref> at the specified <paramref name="_index">_index</paramref>.</param>
		''' <returns>A new array that is formed by inserting <paramref name="_valueToInsert">_valueToInsert</paramref> values in <paramref name="_value">_value</paramref> at the specified <paramref name="_index">_index</paramref>.</returns>
		Public Function Insert( _
		 ByVal _value() As Integer, _
		 ByVal _index As Integer, _
		 ByVal _valueToInsert() As Integer _
		) As Integer()

			' _index may equal _value.Length, which places the inserted values after the last one;
			' Append relies on this. The result is a new array, except in the case where both
			' inputs are empty.
			Assert.IsNullNot(_value, "_value", True)
			Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)
			Assert.IsInRange(_index, "_index", 0, _value.Length, True)

			Dim _buffer() As Integer = Nothing

			' When both arrays are empty, the shared zero-length Empty is returned instead of a
			' new array.
			If _value.Length + _valueToInsert.Length = 0 Then

				_buffer = Empty

			ElseIf _valueToInsert.Length = 0 Then

				' With nothing to insert, a clone is returned so callers can change the result
				' without touching the input.
				_buffer = DirectCast(_value.Clone(), Integer())

			ElseIf _value.Length = 0 Then

				' Only reached with _index 0, since the range check allowed nothing else for an
				' empty _value.
				_buffer = DirectCast(_valueToInsert.Clone(), Integer())

			Else

				' Three copies are made: the values before _index, then the inserted values, then
				' the rest of _value shifted right by the inserted length. Example: {1, 2, 3} with
				' index 1 and {9} gives {1, 9, 2, 3}.
				ReDim _buffer(_value.Length + _valueToInsert.Length - 1)
				Array.Copy(_value, 0, _buffer, 0, _index)
				Array.Copy(_valueToInsert, 0, _buffer, _index, _valueToInsert.Length)
				Array.Copy(_value, _index, _buffer, _index + _valueToInsert.Length, _value.Length - _index)

			End If

			Return _buffer

		End Function


		''' <summary>
		''' Inserts a value into the array at a given index.
		''' </summary>
		''' <param name="_value">The array in which <paramref name="_valueToInsert">_valueToInsert</paramref> is inserted.</param>
		''' <param name="_index">The position in <paramref name="_value">_value</paramref> to insert <paramref name="_valueToInsert">_valueToInsert</paramref>.</param>
		''' <param name="_valueToInsert">The values to insert in <paramref name="_value">_value</paramref> at the specified <paramref name="_index">_index</paramref>.</param>
		''' <returns>A new array that is formed by inserting <paramref name="_valueToInsert">_valueToInsert</paramref> values in <paramref name="_value">_value</paramref> at the specified <paramref name="_index">_index</paramref>.</returns>
		Public Function Insert( _
		 ByVal _value() As Integer, _
		 ByVal _index As Integer, _
		 ByVal _valueToInsert As Integer _
		) As Integer()

			Assert.IsNullNot(_value, "_value", True)
			Assert.IsInRange(_index, "_index", 0, _value.Length, True)

			' The single value becomes a one-element array, so all the work and the empty-case
			' handling happen in the array overload.
			Return Insert( _
			 _value, _
			 _index, _
			 New Integer() {_valueToInsert} _
			)

		End Function


		''' <summary>
		''' Inserts a value into the array at a given index.
		''' </summary>
		''' <param name="_value">The array in which <paramref name="_valueToInsert">_valueToInsert</paramref> is inserted.</param>
		''' <param name="_index">The position in <paramref name="_value">_value</paramref> to insert <paramref name="_valueToInsert">_valueToInsert</paramref>.</param>
		''' <param name="_valueToInsert">The values to insert in <paramref name="_value">_value</paramref> at the specified <paramref name="_index">_index</paramref>.</param>
		''' <returns>A new array that is formed by inserting <paramref name="_valueToInsert">_valueToInsert</paramref> values in <paramref name="_value">_value</paramref> at the specified <paramref name="_index">_index</paramref>.</returns>
		Public Function Insert( _
		 ByVal _value As Integer, _
		 ByVal _index As Integer, _
		 ByVal _valueToInsert() As Integer _
		) As Integer()

			Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)
			' The first argument acts as a one-element array, so _index 0 puts the inserted values
			' before it and 1 puts them after it.
			Assert.IsInRange(_index, "_index", 0, 1, True)

			Return Insert( _
			 New Integer() {_value}, _
			 _index, _
			 _valueToInsert _
			)

		End Function


		''' <summary>
		''' Inserts a value into the array at a given index.
		''' </summary>
		''' <param name="_value">The array in which <paramref name="_valueToInsert">_valueToInsert</paramref> is inserted.</param>
		''' <param name="_index">The position in <paramref name="_value">_value</paramref> to insert <paramref name="_valueToInsert">_valueToInsert</paramref>.</param>
		''' <param name="_valueToInsert">The values to insert in <paramref name="_value">_value</paramref> at the specified <paramref name="_index">_index</paramref>.</param>
		''' <returns>A new array that is formed by inserting <paramref name="_valueToInsert">_valueToInsert</paramref> values in <paramref name="_value">_value</paramref> at the specified <paramref name="_index">_index</paramref>.</returns>
		Public Function Insert( _
		 ByVal _value As Integer, _
		 ByVal _index As Integer, _
		 ByVal _valueToInsert As Integer _
		) As Integer()

			' The index is 0 or 1 for the same reason: the result is {_valueToInsert, _value} or
			' {_value, _valueToInsert}.
			Assert.IsInRange(_index, "_index", 0, 1, True)

			Return Insert( _
			 New Integer() {_value}, _
			 _index, _
			 New Integer() {_valueToInsert} _
			)

		End Function


		''' <summary>
		''' Removes values from a desired array using the start and the end positions.
		''' </summary>
		''' <param name="_value">The array from which the sub array will be removed.</param>
		''' <param name="_beginIndex">The initial position from which the characteres are removed.</param>
		''' <param name="_endIndex">The end position until which the values are removed.</param>
		''' <returns>A new array that is formed by removing the values that begin at the <paramref name="_beginIndex">_beginIndex</paramref> position and end at the <paramref name="_endIndex">_endIndex</paramref> position from <paramref name="_value">_value</paramref>.</returns>
		Public Function Remove( _
		 ByVal _value() As Integer, _
		 ByVal _beginIndex As Integer, _
		 ByVal _endIndex As Integer _
		) As Integer()

			' Removes _beginIndex through _endIndex inclusive and returns a new array. Example:
			' {1, 2, 3, 4, 5} with 1 and 2 gives {1, 4, 5}.
			Assert.IsArrayEmptyNot(_value, "_value", True)
			Assert.IsInRange(_beginIndex, "_beginIndex", 0, _value.Length - 1, True)
			Assert.IsInRange(_endIndex, "_endIndex", _beginIndex, _value.Length - 1, True)

			Dim _buffer() As Integer = Nothing

			' Removing every value returns the shared Empty array.
			If _endIndex - _beginIndex + 1 = _value.Length Then

				_buffer = Empty

			Else

				' SubArray rejects an empty result, so the prefix is taken only when at least one
				' value lies before _beginIndex.
				If (_beginIndex >= 1) Then

					_buffer = SubArray(_value, 0, _beginIndex - 1)

				Else

					_buffer = Empty

				End If

				' The suffix is added at the end of the prefix through Insert. When _endIndex is
				' the last index there is no suffix, and the prefix alone is returned.
				If (_endIndex + 1) < _value.Length Then

					_buffer = Insert( _
					 _buffer, _
					 _buffer.Length, _
					 SubArray( _
					  _value, _
					  _endIndex + 1, _
					  _value.Length - 1 _
					 ) _
					)

				End If

			End If

			Return _buffer

		End Function


		''' <summary>
		''' Adds a subarray to the end of the array.
		''' </summary>
		''' <param name="_value">The array to which <paramref name="_valueToInsert">_valueToInsert</paramref> values will be added.</param>
		''' <param name="_valueToInsert"> The values to add to the end of <paramref name="_value">_value</paramref>.</param>
		''' <returns>A new array that is formed by appending <paramref name="_valueToInsert">_valueToInsert</paramref> values at the end of <paramref name="_value">_value</paramref>.</returns>
		Public Function Append( _
		 ByVal _value() As Integer, _
		 ByVal _valueToInsert() As Integer _
		) As Integer()

			Assert.IsNullNot(_value, "_value", True)
			Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)

			' Inserting at position _value.Length adds the values after the last one. Empty inputs
			' follow Insert's rules, so two empty arrays give the shared Empty.
			Return Insert( _
			 _value, _
			 _value.Length, _
			 _valueToInsert _
			)

		End Function

		''' <summary>
		''' Adds a subarray to the end of the array.
		''' </summary>
		''' <param name="_value">The array to which <paramref name="_valueToInsert">_valueToInsert</paramref> values will be added.</param>
		''' <param name="_valueToInsert"> The values to add to the end of <paramref name="_value">_value</paramref>.</param>
		''' <returns>A new array that is formed by appending <paramref name="_valueToInsert">_valueToInsert</paramref> values at the end of <paramref name="_value">_value</paramref>.</returns>
		Public Function Append( _
		 ByVal _value() As Integer, _
		 ByVal _valueToInsert As Integer _
		) As Integer()

			Assert.IsNullNot(_value, "_value", True)

			Return Append( _
			 _value, _
			 New Integer() {_valueToInsert} _
			)

		End Function


		''' <summary>
		''' Adds a subarray to the end of the array.
		''' </summary>
		''' <param name="_value">The array to which <paramref name="_valueToInsert">_valueToInsert</paramref> values will be added.</param>
		''' <param name="_valueToInsert"> The values to add to the end of <paramref name="_value">_value</paramref>.</param>
		''' <returns>A new array that is formed by appending <paramref name="_valueToInsert">_valueToInsert</paramref> values at the end of <paramref name="_value">_value</paramref>.</returns>
		Public Function Append( _
		 ByVal _value As Integer, _
		 ByVal _valueToInsert() As Integer _
		) As Integer()

			Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)

			Return Append( _
			 New Integer() {_value}, _
			 _valueToInsert _
			)

		End Function

		''' <summary>
		''' Adds a subarray to the end of the array.
		''' </summary>
		''' <param name="_value">The array to which <paramref name="_valueToInsert">_valueToInsert</paramref> values will be added.</param>
		''' <param name="_valueToInsert"> The values to add to the end of <paramref name="_value">_value</paramref>.</param>
		''' <returns>A new array that is formed by appending <paramref name="_valueToInsert">_valueToInsert</paramref> values at the end of <paramref name="_value">_value</paramref>.</returns>
		Public Function Append( _
		 ByVal _value As Integer, _
		 ByVal _valueToInsert As Integer _
		) As Integer()

			Return Append( _
			 New Integer() {_value}, _
			 New Integer() {_valueToInsert} _
			)

		End Function


		''' <summary>
		''' Finds where an array is contained into another one.
		''' </summary>
		''' <param name="_value">The array whose values are searched in.</param>
		''' <param name="_valueToSearch">The values to be searched at <paramref name="_value">_value</paramref>.</param>
		''' <returns>An array of occurrences that represent the location of <paramref name="_valueToSearch">_valueToSearch</paramref> into <paramref name="_value">_value</paramref>.</returns>
		Public Function FindOccurrences( _
		 ByVal _value() As Integer, _
		 ByVal _valueToSearch() As Integer _
		) As Occurrence()

			' Returns the matches found by scanning left to right, without overlap; BeginIndex and
			' EndIndex are both inclusive. An empty _valueToSearch must be rejected: the skip
			' below would then move the counter back by one on every match, and the scan would
			' never end.
			Assert.IsNullNot(_value, "_value", True)
			Assert.IsArrayEmptyNot(_valueToSearch, "_valueToSearch", True)

			Dim _occurrences As New List(Of Occurrence)

			If _value.Length >= 1 Then

				Dim _counterValueToSearchInValue As Integer

				' When _valueToSearch is longer than _value, the upper bound is negative and the
				' loop does not run.
				For _counterValueToSearchInValue = 0 To _value.Length - _valueToSearch.Length

					Dim _valueEqual As Boolean = True
					Dim _counterValueToSearch As Integer

					For _counterValueToSearch = 0 To _valueToSearch.Length - 1

						If _value(_counterValueToSearchInValue + _counterValueToSearch) <> _valueToSearch(_counterValueToSearch) Then

							_valueEqual = False

							Exit For

						End If

					Next

					If _valueEqual Then

						_occurrences.Add( _
						 New Occurrence( _
						  _counterValueToSearchInValue, _
						  _counterValueToSearchInValue + _valueToSearch.Length - 1 _
						 ) _
						)

						' VB lets the loop body change the counter. Together with the Next step,
						' this resumes the scan just past the match, so matches never overlap.
						' Example: searching {1, 1} in {1, 1, 1} gives one occurrence, 0 to 1, not
						' two.
						_counterValueToSearchInValue += _valueToSearch.Length - 1

					End If

				Next

			End If

			' Occurrences come out in ascending order with no overlap. RemoveOccurrences and
			' ReplaceOccurrences size and fill their buffers on that basis.
			Return _occurrences.ToArray()

		End Function

		''' <summary>
		''' Finds where an array is contained into another one.
		''' </summary>
		''' <param name="_value">The array whose values are searched in.</param>
		''' <param name="_valueToSearch">The values to be searched at <paramref name="_value">_value</paramref>.</param>
		''' <returns>An array of occurrences that represent the location of <paramref name="_valueToSearch">_valueToSearch</paramref> into <paramref name="_value">_value</paramref>.</returns>
		Public Function FindOccurrences( _
		 ByVal _value() As Integer, _
		 ByVal _valueToSearch As Integer _
		) As Occurrence()

			Assert.IsNullNot(_value, "_value", True)

			Return FindOccurrences( _
			 _value, _
			 New Integer() {_valueToSearch} _
			)

		End Function


		''' <summary>
		''' Removes a subarray from the original array.
		''' </summary>
		''' <param name="_value">The array from which values will be removed.</param>
		''' <param name="_valueToRemove">The values to be removed from <paramref name="_value">_value</paramref>.</param>
		''' <returns>A new array whose values are the same as <paramref name="_value">_value</paramref> except for <paramref name="_valueToRemove">_valueToRemove</paramref>.</returns>
		Public Function RemoveOccurrences( _
		 ByVal _value() As Integer, _
		 ByVal _valueToRemove() As Integer _
		) As Integer()

			' Returns a new array with every occurrence reported by FindOccurrences removed; the
			' input is not changed.
			Assert.IsNullNot(_value, "_value", True)
			Assert.IsArrayEmptyNot(_valueToRemove, "_valueToRemove", True)

			'
			' Declarations
			' 

			Dim _buffer() As Integer = Nothing
			Dim _indexes() As Occurrence = FindOccurrences( _
			 _value, _
			 _valueToRemove _
			)

			If _indexes.Length = 0 Then

				'
				' Clone the array and return the clone
				'
				_buffer = DirectCast(_value.Clone(), Integer())

			ElseIf _value.Length = _indexes.Length * _valueToRemove.Length Then

				'
				' The size of the original array is the same as the one
				' that will be removed, hence, the array will result in
				' an empty array
				'
				_buffer = Empty

			Else

				'
				' Redim the buffer with the size of the original array
				' minus the length of all occurrences.
				'
				' For example, if _value has 20 values and the search has found
				' two occurrences of _valueToRemove with 3 values each one, the
				' array must have 20-2*3 = 14 values.
				' 
				ReDim _buffer(_value.Length - _indexes.Length * _valueToRemove.Length - 1)

				' _lastLength is the next write position in _buffer. Example: {7, 1, 2, 7, 1, 2,
				' 9} without {1, 2} has occurrences 1-2 and 4-5, so the buffer holds 7 - 2*2 = 3
				' values. The copies give {7}, then {7} from index 3, then {9} from index 6, for a
				' result of {7, 7, 9}.
				Dim _lastLength As Integer = 0

				'
				' Copy the values that are between the zero index
				' and the begin index of the first occurrence.
				'
				If _indexes(0).BeginIndex >= 1 Then
					Array.Copy( _
					 _value, _
					 0, _
					 _buffer, _
					 _lastLength, _
					 _indexes(0).BeginIndex _
					)
					_lastLength = _lastLength + _indexes(0).BeginIndex
				End If

				'
				' Copy until the start of the last occurrence
				'
				Dim _counter As Integer
				' Each gap is the values strictly between the previous occurrence's end and this
				' one's begin. Adjacent occurrences give a gap of zero length, which copies
				' nothing.
				For _counter = 1 To _indexes.Length - 1

					Array.Copy(
					 _value, _
					 _indexes(_counter - 1).EndIndex + 1, _
					 _buffer, _
					 _lastLength, _
					 _indexes(_counter).BeginIndex - _indexes(_counter - 1).EndIndex - 1
					 )

					_lastLength = _lastLength + _
					 (_indexes(_counter).BeginIndex - _indexes(_counter - 1).EndIndex - 1)

				Next

				'
				' Copy the remaining values from the end of
				' the last occurrence to the rest of the array
				'
				If _indexes(_indexes.Length - 1).EndIndex < _value.Length - 1 Then

					Array.Copy(
					 _value, _
					 _indexes(_indexes.Length - 1).EndIndex + 1, _
					 _buffer, _
					 _lastLength, _
					 _value.Length - _indexes(_indexes.Length - 1).EndIndex - 1
					)

				End If

			End If

			Return _buffer

		End Function

		''' <summary>
		''' Removes a subarray from the original array.
		''' </summary>
		''' <param name="_value">The array from which values will be removed.</param>
		''' <param name="_valueToRemove">The values to be removed from <paramref name="_value">_value</paramref>.</param>
		''' <returns>A new array whose values are the same as <paramref name="_value">_value</paramref> except for <paramref name="_valueToRemove">_valueToRemove</paramref>.</returns>
		Public Function RemoveOccurrences( _
		 ByVal _value() As Integer, _
		 ByVal _valueToRemove As Integer _
		) As Integer()

			Assert.IsNullNot(_value, "_value", True)

			Return RemoveOccurrences( _
			 _value, _
			 New Integer() {_valueToRemove} _
			)

		End Function


		''' <summary>
		''' Replaces values from a given array for other values.
		''' </summary>
		''' <param name="_value">The array where values will be replaced.</param>
		''' <param name="_valueToSearch">The values to be replaced at <paramref name="_value">_value</paramref>.</param>
		''' <param name="_valueToReplace">The values used to replace the ones specified at <paramref name="_valueToSearch">_valueToSearch</paramref> found in <paramref name="_value">_value</paramref>.</param>
		''' <returns>A new array which is identical as <paramref name="_value">_value</paramref> but having all the occurrences of <paramref name="_valueToSearch">_valueToSearch</paramref> replaced by <paramref name="_valueToReplace">_valueToReplace</paramref>.</returns>
		Public Function ReplaceOccurrences( _
		 ByVal _value() As Integer, _
		 ByVal _valueToSearch() As Integer, _
		 ByVal _valueToReplace() As Integer _
		) As Integer()

			' _valueToReplace may be empty, in which case every occurrence is simply dropped. If
			' nothing else remains, the ReDim below produces a new zero-length array.
			Assert.IsNullNot(_value, "_value", True)
			Assert.IsArrayEmptyNot(_valueToSearch, "_valueToSearch", True)
			Assert.IsNullNot(_valueToReplace, "_valueToReplace", True)

			'
			' Declarations
			' 

			Dim _buffer() As Integer = Nothing
			Dim _indexes() As Occurrence = FindOccurrences( _
			 _value, _
			 _valueToSearch _
			)

			If _indexes.Length = 0 Then

				'
				' Clone the array and return the clone
				'
				_buffer = DirectCast(_value.Clone(), Integer())

			Else

				'
				' Redim the buffer with the size of the original array
				' minus the Length of all occurrences plus Length of
				' _valueToReplace in all occurrences
				'
				' For example if _value have 20 values and the search have
				' found two occurrences of _valueToSearch with 3 values each
				' one, and _valueToReplace has 4 values, the array must have
				' 20-2*3+2*4 = 22 values.
				' 
				ReDim _buffer(_value.Length - _indexes.Length * _valueToSearch.Length + _indexes.Length * _valueToReplace.Length - 1)

				' _lastLength is the next write position in _buffer. Example: {1, 2, 3} with
				' search {2} and replacement {8, 9} has one occurrence at 1. The buffer holds 3 -
				' 1 + 2 = 4 values, and the result is {1, 8, 9, 3}.
				Dim _lastLength As Integer = 0

				'
				' Copy the values that are between the zero index
				' and the begin index of the first occurrence
				'
				If _indexes(0).BeginIndex >= 1 Then

					Array.Copy(
					  _value, _
					  0, _
					  _buffer, _
					  _lastLength, _
					  _indexes(0).BeginIndex
					 )

					_lastLength = _lastLength + _indexes(0).BeginIndex

					Array.Copy(
					 _valueToReplace, _
					 0, _
					 _buffer, _
					 _lastLength, _
					 _valueToReplace.Length _
					)

					_lastLength = _lastLength + _valueToReplace.Length

				Else

					Array.Copy(
					 _valueToReplace, _
					 0, _
					 _buffer, _
					 _lastLength, _
					 _valueToReplace.Length _
					)

					_lastLength = _lastLength + _valueToReplace.Length

				End If

				'
				' Copy until the start of the last occurrence
				'

				Dim _counter As Integer
				' Each pass copies the gap before the next occurrence and then that occurrence's
				' replacement, keeping the original order.
				For _counter = 1 To _indexes.Length - 1

					Array.Copy(
					 _value, _
					 _indexes(_counter - 1).EndIndex + 1, _
					 _buffer, _
					 _lastLength, _
					 _indexes(_counter).BeginIndex - _indexes(_counter - 1).EndIndex - 1
					 )

					_lastLength = _lastLength + _
					 (_indexes(_counter).BeginIndex - _indexes(_counter - 1).EndIndex - 1)

					Array.Copy( _
					 _valueToReplace, _
					 0, _
					 _buffer, _
					 _lastLength, _
					 _valueToReplace.Length _
					)

					_lastLength = _lastLength + _valueToReplace.Length

				Next

				'
				'
				' Copy the remaining values from the end of the 
				' last occurerence to the rest of the array
				'
				'
				If _indexes(_indexes.Length - 1).EndIndex < _value.Length - 1 Then

					Array.Copy(
					 _value, _
					 _indexes(_indexes.Length - 1).EndIndex + 1, _
					   _buffer, _
					 _lastLength, _
					 _value.Length - _indexes(_indexes.Length - 1).EndIndex - 1
					 )

				End If

			End If

			Return _buffer

		End Function

		''' <summary>
		''' Replaces values from a given array for other values.
		''' </summary>
		''' <param name="_value">The array where values will be replaced.</param>
		''' <param name="_valueToSearch">The values to be replaced at <paramref name="_value">_value</paramref>.</param>
		''' <param name="_valueToReplace">The values used to replace the ones specified at <paramref name="_valueToSearch">_valueToSearch</paramref> found in <paramref name="_value">_value</paramref>.</param>
		''' <returns>A new array which is identical as <paramref name="_value">_value</paramref> but having all the occurrences of <paramref name="_valueToSearch">_valueToSearch</paramref> replaced by <paramref name="_valueToReplace">_valueToReplace</paramref>.</returns>
		Public Function ReplaceOccurrences( _
		 ByVal _value() As Integer, _
		 ByVal _valueToSearch() As Integer, _
		 ByVal _valueToReplace As Integer _
		) As Integer()

			Assert.IsNullNot(_value, "_value", True)
			Assert.IsArrayEmptyNot(_valueToSearch, "_valueToSearch", True)

			Return ReplaceOccurrences( _
			 _value, _
			 _valueToSearch, _
			 New Integer() {_valueToReplace} _
			)

		End Function

		''' <summary>
		''' Replaces values from a given array for other values.
		''' </summary>
		''' <param name="_value">The array where values will be replaced.</param>
		''' <param name="_valueToSearch">The values to be replaced at <paramref name="_value">_value</paramref>.</param>
		''' <param name="_valueToReplace">The values used to replace the ones specified at <paramref name="_valueToSearch">_valueToSearch</paramref> found in <paramref name="_value">_value</paramref>.</param>
		''' <returns>A new array which is identical as <paramref name="_value">_value</paramref> but having all the occurrences of <paramref name="_valueToSearch">_valueToSearch</paramref> replaced by <paramref name="_valueToReplace">_valueToReplace</paramref>.</returns>
		Public Function ReplaceOccurrences( _
		 ByVal _value() As Integer, _
		 ByVal _valueToSearch As Integer, _
		 ByVal _valueToReplace() As Integer _
		) As Integer()

			Assert.IsNullNot( _
			 _value, _
			 "_value", _
			 True _
			)

			Assert.IsNullNot( _
			 _valueToReplace, _
			 "_valueToReplace", _
			 True _
			)

			Return ReplaceOccurrences( _
			 _value, _
			 New Integer() {_valueToSearch}, _
			 _valueToReplace _
			)

		End Function

		''' <summary>
		''' Replaces values from a given array for other values.
		''' </summary>
		''' <param name="_value">The array where values will be replaced.</param>
		''' <param name="_valueToSearch">The values to be replaced at <paramref name="_value">_value</paramref>.</param>
		''' <param name="_valueToReplace">The values used to replace the ones specified at <paramref name="_valueToSearch">_valueToSearch</paramref> found in <paramref name="_value">_value</paramref>.</param>
		''' <returns>A new array which is identical as <paramref name="_value">_value</paramref> but having all the occurrences of <paramref name="_valueToSearch">_valueToSearch</paramref> replaced by <paramref name="_valueToReplace">_valueToReplace</paramref>.</returns>
		Public Function ReplaceOccurrences( _
		 ByVal _value() As Integer, _
		 ByVal _valueToSearch As Integer, _
		 ByVal _valueToReplace As Integer _
		) As Integer()

			Assert.IsNullNot(_value, "_value", True)

			Return ReplaceOccurrences( _
			 _value, _
			 New Integer() {_valueToSearch}, _
			 New Integer() {_valueToReplace} _
			)

		End Function


		''' <summary>
		''' Inverts the array.
		''' </summary>
		''' <param name="_value">The array that will be inverted.</param>
		''' <returns>An <see cref="Global.System.Int32">Int32</see> array which is the inverted representation of <paramref name="_value">_value</paramref>.</returns>
		Public Function Invert( _
		 ByVal _value() As Integer _
		 ) As Integer()

			' Returns a new array in reverse order and leaves the input unchanged. An empty input
			' gives a new zero-length array, because the declared upper bound is -1.
			Assert.IsNullNot(_value, "_value", True)

			Dim _buffer((_value.Length() - 1)) As Integer

			Dim _counter As Integer

			For _counter = 0 To _value.Length() - 1

				' Position i takes the value at Length - 1 - i. Example: {1, 2, 3} gives {3, 2,
				' 1}.
				_buffer(_counter) = _value(_value.Length() - _counter - 1)

			Next _counter

			Return _buffer

		End Function


		''' <summary>
		''' Determines whether two specified arrays have the same value.
		''' </summary>
		''' <param name="_valueFirst">The first value to compare.</param>
		''' <param name="_valueSecond">The second value to compare.</param>
		''' <returns><b>True</b> if <paramref name="_valueFirst">_valueFirst</paramref> and <paramref name="_valueSecond">_valueSecond</paramref> represent the same value, otherwise, <b>False</b>.</returns>
		Public Function AreEqual( _
		 ByVal _valueFirst() As Integer, _
		 ByVal _valueSecond() As Integer _
		) As Boolean

			' Two Nothing arrays count as equal, while one Nothing array and one array do not. The
			' range check whose bounds are both _valueSecond.Length tests that the two lengths
			' match. Values are then compared position by position.
			Dim _result As Boolean = False

			If Assert.IsNull(_valueFirst, "_valueFirst", False) AndAlso _
			   Assert.IsNull(_valueSecond, "_valueSecond", False) Then

				_result = True

			ElseIf Assert.IsNullNot(_valueFirst, "_valueFirst", False) AndAlso _
				   Assert.IsNullNot(_valueSecond, "_valueSecond", False) AndAlso _
				   Assert.IsInRange(_valueFirst.Length, "_valueFirst.Length", _valueSecond.Length, _valueSecond.Length, False) Then

				' Two empty arrays are equal without entering the loop.
				If Assert.IsInRange(_valueFirst.Length, "_valueFirst.Length", 0, 0, False) Then

					_result = True

				Else

					_result = True

					Dim _counter As Integer
					For _counter = 0 To _valueFirst.Length - 1

						' The first differing position ends the comparison.
						If _valueFirst(_counter) <> _valueSecond(_counter) Then
							_result = False
							Exit For
						End If

					Next

				End If

			End If

			Return _result

		End Function

#End Region


	End Module


End Namespace
