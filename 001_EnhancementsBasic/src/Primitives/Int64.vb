' Converts non-negative 64-bit integers to and from uppercase hexadecimal text, and spells a Long
' out as Portuguese words. ToPortugueseString splits the value into magnitude and sign and passes
' them, with a decimal part of 0, to ___ToPortugueseString. That method renders each part through
' a chain of private helpers. Each helper handles one magnitude band, either handing smaller
' values down to the next helper or splitting off a count and a remainder, which are spelled by
' smaller helpers and joined with " e ". Argument checks go through Assert, which throws when its
' last argument is True.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

Namespace Primitives


	''' <summary>
	''' Extends the <see cref="Global.System.Int64">Int64</see> structure type.
	''' </summary>
	<Global.System.Serializable()> _
	<Global.System.Diagnostics.DebuggerStepThrough()> _
	Public Module Int64


#Region " Methods "

		''' <summary>
		''' Convert a specified number given as a string into its hexadecimal 64-bit integral value equivalent.
		''' </summary>
		''' <param name="_value">The 64-bit signed integer that will be converted to a hexadecimal value.</param>
		''' <returns>A string where the returned characters consist of the characters contained in the Char.GetNumericValue method's string representation.</returns>
		Public Function ToHexadecimalString(ByVal _value As Long) As String

			' Negative values are rejected because Convert.ToString with base 16 would return
			' their two's-complement digits rather than a signed form.
			Assert.IsInRange(_value, "_value", 0L, Long.MaxValue, True)

			' Convert.ToString returns lowercase digits, so 255 becomes "ff" and is returned as
			' "FF".
			Return Convert.ToString(_value, 16).ToUpperInvariant

		End Function
		''' <summary>
		''' Convert the string representation of a number to its 64-bit integral value equivalent.
		''' </summary>
		''' <param name="_value">A hexadecimal string containing a number to be converted.</param>
		''' <returns>An Int64 number equivalent of the integral hexadecimal number contained in the string _value.</returns>
		Public Function FromHexadecimalString(ByVal _value As String) As Long

			Assert.IsEmptyNot(_value, "_value", True)
			' The pattern requires one or more hex digits and nothing else, so signs, spaces and a
			' "0x" prefix are rejected before conversion.
			Assert.IsInRegularExpression(_value, "_value", "^([0-9a-fA-F]{1})([0-9a-fA-F]{1})*$", True)

			Dim _result As Long = 0

			Try

				' Convert.ToInt64 throws OverflowException when the digits do not fit in 64 bits, and
				' a value with the sign bit set is thrown the same way. That exception is reported
				' below as a range failure instead.
				_result = Convert.ToInt64(_value, 16)
				If _result < 0 Then Throw New System.OverflowException()

			Catch _ex As System.OverflowException

				IsInRangeNotException.___Throw( _
				 "Sys.Convert.ToInt64(_value, 16)", _
				 0, _
				 0, _
				 Long.MaxValue _
				)

			End Try

			' Holds the converted value, which is always between 0 and Long.MaxValue once the
			' checks above have passed.
			Return _result

		End Function


		''' <summary>
		''' Returns the textual representation of the value in Portuguese.
		''' </summary>
		''' <param name="_value">The value whose textual representation will be returned.</param>
		''' <returns>The textual representation in Portuguese of the value, <paramref name="_value">_value</paramref>.</returns>
		Public Function ToPortugueseString(ByVal _value As Long) As String

			' The lower bound is -Long.MaxValue rather than Long.MinValue because Math.Abs throws
			' an OverflowException for Long.MinValue.
			Assert.IsInRange(_value, "_value", (-Long.MaxValue), Long.MaxValue, True)

			Dim _result As String = String.Empty
			Dim _absoluteValueOfValue As Long = System.Math.Abs(_value)

			Dim _valueIntegerPart As Long
			Dim _valueDecimalPart As Long
			Dim _valueSignal As String = String.Empty

			_valueIntegerPart = _absoluteValueOfValue
			_valueDecimalPart = 0

			' Zero takes the "+" sign, so it is spelled "Zero" with no prefix.
			If _value >= 0 Then
				_valueSignal = "+"
			Else
				_valueSignal = "-"
			End If

			_result = ___ToPortugueseString(_valueIntegerPart, _valueDecimalPart, _valueSignal)

			Return _result

		End Function

		''' <summary>
		''' Returns the textual representation of the value in Portuguese.
		''' </summary>
		''' <param name="_valueIntegerPart">The integer part of the value.</param>
		''' <param name="_valueDecimalPart">The decimal part of the value.</param>
		''' <param name="_valueSignal">The signal of the value.</param>
		''' <returns>The textual representation in Portuguese of the value.</returns>
		Friend Function ___ToPortugueseString(ByVal _valueIntegerPart As Long, ByVal _valueDecimalPart As Long, ByVal _valueSignal As String) As String

			Dim _result As String

			Dim _valueIntegerPartString As String = __ToPortugueseStringFrom0To999999999999999999999(_valueIntegerPart)
			Dim _valueDecimalPartString As String = __ToPortugueseStringFrom0To999999999999999999999(_valueDecimalPart)

			Dim _valueSignalString As String = String.Empty

			' A sign other than "-" or "+" leaves the sign word empty, and only "-" adds the
			' "Menos" prefix below.
			Select Case _valueSignal

				Case "-"
					_valueSignalString = "Menos"

				Case "+"
					_valueSignalString = String.Empty

			End Select

			_result = String.Empty

			If _valueSignal = "-" Then

				_result = _result + _valueSignalString + " "

			End If

			_result = _result + _valueIntegerPartString + " "

			' ToPortugueseString always passes 0 here, so from that path the "Virgula" part is
			' never appended.
			If _valueDecimalPart <> 0 Then

				_result = _result + "Virgula " & _valueDecimalPartString

			End If

			' Trim removes the trailing space added after the integer words when no decimal part
			' follows.
			Return _result.Trim()

		End Function

		Private Function __ToPortugueseStringFrom0To999999999999999999999(ByVal _value As Long) As String

			Dim _result As String = String.Empty

			' Values up to 999999999999999999 are passed down unchanged. Only values from 10^18 to
			' Long.MaxValue (about 9.22 × 10^18) are split here, into a count of 10^18 units from
			' 1 to 9 and a remainder.
			If _value <= 999999999999999999 Then

				_result = __ToPortugueseStringFrom0To999999999999999999(_value)

			Else

				If _value = 1000000000000000000 Then

					_result = "Um Trilião"

				Else

					Dim _valueNintillions As Long = _value Mod 1000000000000000000
					' The / operator yields a Double. Because the dividend is an exact multiple of
					' the divisor, CLng recovers the whole quotient exactly. The same pattern is
					' used in each helper below.
					Dim _valueTrillions As Long = CLng((_value - _valueNintillions) / 1000000000000000000)

					' Counts of exactly one use the singular "Um Trilião e", while larger counts
					' are spelled by __ToPortugueseStringFrom0To999 and use the plural.
					If _value <= 1999999999999999999 Then

						_result = "Um Trilião e " & __ToPortugueseStringFrom0To999999999999999999(_valueNintillions)

					Else

						If _valueNintillions = 0 Then

							_result = __ToPortugueseStringFrom0To999(_valueTrillions) & " Triliões"

						Else

							_result = __ToPortugueseStringFrom0To999(_valueTrillions) & " Triliões e " & __ToPortugueseStringFrom0To999999999999999999(_valueNintillions)

						End If

					End If

				End If

			End If

			Return _result

		End Function

		Private Function __ToPortugueseStringFrom0To999999999999999999(ByVal _value As Long) As String

			Dim _result As String = String.Empty

			Select Case _value

				' Above 999999999999999 the value is split by 10^12, so the count ranges from 1000
				' to 999999. For example, 2000000000000000 gives a count of 2000 and remainder 0,
				' which yields "Dois Mil Biliões".
				Case 0L To 999999999999999L

					_result = __ToPortugueseStringFrom0To999999999999999(_value)

				Case Else

					Dim _valueQuatrillions As Long = _value Mod 1000000000000L
					Dim _valueBillions As Long = CLng((_value - _valueQuatrillions) / 1000000000000L)

					If _valueQuatrillions = 0 Then
						_result = __ToPortugueseStringFrom0To999999(_valueBillions) & " Biliões"
					Else
						_result = __ToPortugueseStringFrom0To999999(_valueBillions) & " Biliões e " & __ToPortugueseStringFrom0To999999999999(_valueQuatrillions)
					End If

			End Select

			Return _result

		End Function

		Private Function __ToPortugueseStringFrom0To999999999999999(ByVal _value As Long) As String

			Dim _result As String = String.Empty

			Select Case _value

				Case 0L To 999999999999L
					_result = __ToPortugueseStringFrom0To999999999999(_value)

				' Exactly 10^12 is spelled alone, while 10^12+1 to 1999999999999 use the singular
				' "Um Bilião e" followed by the remainder.
				Case 1000000000000L
					_result = "Um Bilião"

				Case Else

					Dim _valueTrinilions As Long = _value Mod 1000000000000L
					Dim _valueBillions As Long = CLng((_value - _valueTrinilions) / 1000000000000L)

					If _value <= 1999999999999L Then

						_result = "Um Bilião e " & __ToPortugueseStringFrom0To999999999999(_valueTrinilions)

					Else

						If _valueTrinilions = 0 Then
							_result = __ToPortugueseStringFrom0To999(_valueBillions) & " Biliões"
						Else
							_result = __ToPortugueseStringFrom0To999(_valueBillions) & " Biliões e " & __ToPortugueseStringFrom0To999999999999(_valueTrinilions)
						End If

					End If

			End Select

			Return _result

		End Function

		Private Function __ToPortugueseStringFrom0To999999999999(ByVal _value As Long) As String

			Dim _result As String = String.Empty

			Select Case _value

				Case 0L To 999999999L
					_result = __ToPortugueseStringFrom0To999999999(_value)

				' Above 999999999 the value is split by 10^6, leaving a count from 1000 to 999999.
				' For example, 1000000000 gives a count of 1000, which yields "Mil Milhões".
				Case Else

					Dim _valueMillions As Long = _value Mod 1000000L
					Dim _valueTrillions As Long = CLng((_value - _valueMillions) / 1000000)

					If _valueMillions = 0 Then
						_result = __ToPortugueseStringFrom0To999999(_valueTrillions) & " Milhões"
					Else
						_result = __ToPortugueseStringFrom0To999999(_valueTrillions) & " Milhões e " & __ToPortugueseStringFrom0To999999(_valueMillions)
					End If

			End Select

			Return _result

		End Function

		Private Function __ToPortugueseStringFrom0To999999999(ByVal _value As Long) As String

			Dim _result As String = String.Empty

			Select Case _value

				Case 0L To 999999L
					_result = __ToPortugueseStringFrom0To999999(_value)

				Case 1000000L
					_result = "Um Milhão"

				Case Else

					Dim _valueMillions As Long = _value Mod 1000000L
					Dim _valueTrillions As Long = CLng((_value - _valueMillions) / 1000000)

					' Traced example: 1234567 splits into a remainder of 234567 and a count of 1.
					' It takes this singular branch and yields "Um Milhão e Duzentos e Trinta e
					' Quatro Mil e Quinhentos e Sessenta e Sete".
					If _value <= 1999999L Then

						_result = "Um Milhão e " & __ToPortugueseStringFrom0To999999(_valueMillions)

					Else

						If _valueMillions = 0 Then
							_result = __ToPortugueseStringFrom0To999(_valueTrillions) & " Milhões"
						Else
							_result = __ToPortugueseStringFrom0To999(_valueTrillions) & " Milhões e " & __ToPortugueseStringFrom0To999999(_valueMillions)
						End If

					End If

			End Select

			Return _result

		End Function

		Private Function __ToPortugueseStringFrom0To999999(ByVal _value As Long) As String

			Dim _result As String = String.Empty

			Select Case _value

				Case 0L To 999L
					_result = __ToPortugueseStringFrom0To999(_value)

				' Exactly 1000 is "Mil" with no count word, and 1001 to 1999 also omit "Um". For
				' example, 1500 gives "Mil e Quinhentos".
				Case 1000L
					_result = "Mil"

				Case Else

					Dim _valueThousands As Long = _value Mod 1000L
					Dim _valueThousands2 As Long = CLng((_value - _valueThousands) / 1000)

					If _value <= 1999L Then

						_result = "Mil e " & __ToPortugueseStringFrom0To999(_valueThousands)

					Else

						If _valueThousands = 0 Then
							' For 2000 and above, the count of thousands (2 to 999) is spelled
							' first. For example, 234567 gives "Duzentos e Trinta e Quatro Mil e
							' Quinhentos e Sessenta e Sete".
							_result = __ToPortugueseStringFrom0To999(_valueThousands2) & " Mil"
						Else
							_result = __ToPortugueseStringFrom0To999(_valueThousands2) & " Mil e " & __ToPortugueseStringFrom0To999(_valueThousands)
						End If

					End If

			End Select

			Return _result

		End Function

		Private Function __ToPortugueseStringFrom0To999(ByVal _value As Long) As String

			Dim _result As String = String.Empty

			' Values outside 0 to 999 match no case and produce an empty string.
			Select Case _value

				Case 0L To 99L
					_result = __ToPortugueseStringFrom0To99(_value)

				Case 100L To 999L
					_result = __ToPortugueseStringFrom100To999(_value)

			End Select

			Return _result

		End Function
		Private Function __ToPortugueseStringFrom100To999(ByVal _value As Long) As String

			Dim _result As String = String.Empty

			' The hundreds table returns an empty string for anything that is not an exact
			' multiple of 100. That empty result is the signal to split into hundreds and
			' remainder.
			_result = __ToPortugueseStringCentenaries(_value)

			If _result = String.Empty Then

				Dim _valueMillisimals As Long = _value Mod 100
				Dim _valueCentenaries As Long = _value - _valueMillisimals

				' The table word for 100 is "Cem", which is only used for an exact hundred. 101 to
				' 199 use "Cento e" instead, so 105 gives "Cento e Cinco" while 205 gives
				' "Duzentos e Cinco".
				If _valueCentenaries <> 100 Then
					_result = __ToPortugueseStringCentenaries(_valueCentenaries) & " e " & __ToPortugueseStringFrom0To99(_valueMillisimals)
				Else
					_result = "Cento e " & __ToPortugueseStringFrom0To99(_valueMillisimals)
				End If

			End If

			Return _result

		End Function
		Private Function __ToPortugueseStringCentenaries(ByVal _value As Long) As String

			Dim _result As String = String.Empty

			Select Case _value

				Case 100
					_result = "Cem"

				Case 200
					_result = "Duzentos"

				Case 300
					_result = "Trezentos"

				Case 400
					_result = "Quatrocentos"

				Case 500
					_result = "Quinhentos"

				Case 600
					_result = "Seiscentos"

				Case 700
					_result = "Setecentos"

				Case 800
					_result = "Oitocentos"

				Case 900
					_result = "Novecentos"

				Case Else
					_result = String.Empty

			End Select

			Return _result

		End Function

		Private Function __ToPortugueseStringFrom0To99(ByVal _value As Long) As String

			Dim _result As String = String.Empty

			Select Case _value

				Case 0L To 9L
					_result = __ToPortugueseStringFrom0To9(_value)

				Case 10L To 19L
					_result = __ToPortugueseStringFrom10To19(_value)

				Case 20L To 99L
					_result = __ToPortugueseStringFrom20To99(_value)

			End Select

			Return _result

		End Function

		Private Function __ToPortugueseStringFrom20To99(ByVal _value As Long) As String

			Dim _result As String = String.Empty

			' Round tens come straight from the table. Other values are split into whole tens and
			' units, so 47 gives "Quarenta e Sete".
			If _value Mod 10 = 0 Then

				Select Case _value

					Case 20
						_result = "Vinte"

					Case 30
						_result = "Trinta"

					Case 40
						_result = "Quarenta"

					Case 50
						_result = "Cinquenta"

					Case 60
						_result = "Sessenta"

					Case 70
						_result = "Setenta"

					Case 80
						_result = "Oitenta"

					Case 90
						_result = "Noventa"

				End Select

			Else

				Dim _valueUnities As Long = _value Mod 10
				Dim _valueWholeTens As Long = _value - _valueUnities

				Select Case _valueWholeTens

					Case 20
						_result = "Vinte e " & __ToPortugueseStringFrom0To9(_valueUnities)

					Case 30
						_result = "Trinta e " & __ToPortugueseStringFrom0To9(_valueUnities)

					Case 40
						_result = "Quarenta e " & __ToPortugueseStringFrom0To9(_valueUnities)

					Case 50
						_result = "Cinquenta e " & __ToPortugueseStringFrom0To9(_valueUnities)

					Case 60
						_result = "Sessenta e " & __ToPortugueseStringFrom0To9(_valueUnities)

					Case 70
						_result = "Setenta e " & __ToPortugueseStringFrom0To9(_valueUnities)

					Case 80
						_result = "Oitenta e " & __ToPortugueseStringFrom0To9(_valueUnities)

					Case 90
						_result = "Noventa e " & __ToPortugueseStringFrom0To9(_valueUnities)

				End Select

			End If

			Return _result

		End Function

		Private Function __ToPortugueseStringFrom10To19(ByVal _value As Long) As String
			Dim _result As String = String.Empty

			Select Case _value

				Case 10L To 19L

					' Subtracting 10 maps 10 to 19 onto 0 to 9. Each Case label of the form 1x Mod
					' 10 is that same offset, so 14 matches "Case 14 Mod 10", which is 4, and
					' yields "Catorze".
					Select Case _value - 10L

						Case 10 Mod 10
							_result = "Dez"

						Case 11 Mod 10
							_result = "Onze"

						Case 12 Mod 10
							_result = "Doze"

						Case 13 Mod 10
							_result = "Treze"

						Case 14 Mod 10
							_result = "Catorze"

						Case 15 Mod 10
							_result = "Quinze"

						Case 16 Mod 10
							_result = "Dezasseis"

						Case 17 Mod 10
							_result = "Dezassete"

						Case 18 Mod 10
							_result = "Dezoito"

						Case 19 Mod 10
							_result = "Dezanove"

					End Select

			End Select

			Return _result

		End Function
		Private Function __ToPortugueseStringFrom0To9(ByVal _value As Long) As String

			Dim _result As String = String.Empty

			' The outer range check means any value outside 0 to 9 returns an empty string instead
			' of a word.
			Select Case _value

				Case 0L To 9L

					Select Case _value

						Case 0
							_result = "Zero"

						Case 1
							_result = "Um"

						Case 2
							_result = "Dois"

						Case 3
							_result = "Três"

						Case 4
							_result = "Quatro"

						Case 5
							_result = "Cinco"

						Case 6
							_result = "Seis"

						Case 7
							_result = "Sete"

						Case 8
							_result = "Oito"

						Case 9
							_result = "Nove"

					End Select

			End Select

			Return _result

		End Function

#End Region


	End Module


End Namespace
