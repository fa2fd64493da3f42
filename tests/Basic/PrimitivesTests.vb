Imports System.Globalization
Imports B = Enhancements.Basic
Imports P = Enhancements.Basic.Primitives

Namespace Basic

    ''' <summary>
    ''' Round trips and rejections for the Primitives helpers: hexadecimal text, Portuguese number
    ''' words, array and string editing, and DateTime formatting by parts.
    ''' </summary>
    Public Class PrimitivesTests

        <Fact>
        Public Sub Hexadecimal_BothWays_ForEachWidthAndArray()
            ' Output is uppercase with no leading zeros. Parsing accepts either case and leading
            ' zeros, so "00FF" still fits a Byte.
            Assert.Equal("FF", P.Int64.ToHexadecimalString(255))
            Assert.Equal(1099511627775L, P.Int64.FromHexadecimalString("ffFFffFFff"))
            Assert.Equal("7FFFFFFF", P.Int32.ToHexadecimalString(Integer.MaxValue))
            Assert.Equal(4096, P.Int32.FromHexadecimalString("1000"))
            Assert.Equal("FFF", P.Int16.ToHexadecimalString(4095S))
            Assert.Equal(32767S, P.Int16.FromHexadecimalString("7fff"))
            Assert.Equal("A", P.Byte.ToHexadecimalString(CByte(10)))
            Assert.Equal(CByte(255), P.Byte.FromHexadecimalString("00FF"))

            ' Array forms join each element's unpadded hexadecimal with the separator, either a
            ' Char or a String; 1 is written "1", not "01".
            Assert.Equal("1-AB-FF", P.ByteArray.ToHexadecimalString(New Byte() {1, 171, 255}, "-"c))
            Assert.Equal(New Byte() {1, 171, 255}, P.ByteArray.FromHexadecimalString("1-ab-FF", "-"))
            Assert.Equal("1, FFF", P.Int16Array.ToHexadecimalString(New Short() {1, 4095}, ", "))
            Assert.Equal(New Short() {1, 4095}, P.Int16Array.FromHexadecimalString("1, FFF", ", "))
            Assert.Equal("1;FFFF", P.Int32Array.ToHexadecimalString(New Integer() {1, 65535}, ";"c))
            Assert.Equal(New Integer() {1, 65535}, P.Int32Array.FromHexadecimalString("1;FFFF", ";"c))
            Assert.Equal("1::FFFFFFFFFF", P.Int64Array.ToHexadecimalString(New Long() {1, 1099511627775L}, "::"))
            Assert.Equal(New Long() {1, 1099511627775L}, P.Int64Array.FromHexadecimalString("1::FFFFFFFFFF", "::"))
            ' Empty text parses to an empty array, not to one empty piece.
            Assert.Empty(P.Int64Array.FromHexadecimalString("", ":"))

            ' Rejected: a negative value, a bad digit, text wider than the type or with its sign bit
            ' set, an empty piece and an empty separator.
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.Int64.ToHexadecimalString(-1))
            ' A single negative element rejects the whole array.
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.Int32Array.ToHexadecimalString(New Integer() {1, -1}, ","))
            ' The "0x" prefix fails the digit pattern before any range check.
            Assert.Throws(Of B.IsInRegularExpressionNotException)(Function() P.Int16.FromHexadecimalString("0x1"))
            ' "100" is 256, one past the Byte maximum.
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.Byte.FromHexadecimalString("100"))
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.Int64.FromHexadecimalString("1FFFFFFFFFFFFFFFF"))
            ' Text that would set the sign bit is rejected rather than read as negative. The next
            ' two lines check this for Int32 and Int16.
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.Int64.FromHexadecimalString("8000000000000000"))
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.Int32.FromHexadecimalString("FFFFFFFF"))
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.Int16.FromHexadecimalString("8000"))
            ' Two adjacent separators leave an empty piece, which fails the pattern.
            Assert.Throws(Of B.IsInRegularExpressionNotException)(Function() P.ByteArray.FromHexadecimalString("1--AB", "-"c))
            ' An empty separator is rejected.
            Assert.Throws(Of B.IsEmptyException)(Function() P.Int16Array.ToHexadecimalString(New Short() {1}, ""))
        End Sub

        <Theory>
        <InlineData(0L, "Zero")>
        <InlineData(16L, "Dezasseis")>
        <InlineData(101L, "Cento e Um")>
        <InlineData(1999L, "Mil e Novecentos e Noventa e Nove")>
        <InlineData(2500L, "Dois Mil e Quinhentos")>
        <InlineData(1000001L, "Um Milhão e Um")>
        <InlineData(1500000000L, "Mil e Quinhentos Milhões")>
        <InlineData(3000000000007L, "Três Biliões e Sete")>
        <InlineData(5000000000000000L, "Cinco Mil Biliões")>
        <InlineData(2000000000000000005L, "Dois Triliões e Cinco")>
        <InlineData(-45L, "Menos Quarenta e Cinco")>
        Public Sub PortugueseWords_Int64(ByVal value As Long, ByVal expected As String)
            ' The words follow a long scale: Milhões for millions, Mil Milhões for thousands of
            ' millions, Biliões for 10^12, Mil Biliões for 10^15, Triliões for 10^18. Groups are
            ' joined by "e", as in 1999. Negative values are prefixed with "Menos".
            Assert.Equal(expected, P.Int64.ToPortugueseString(value))
        End Sub

        <Fact>
        Public Sub PortugueseWords_OtherTypes()
            Assert.Equal("Duzentos", P.Byte.ToPortugueseString(CByte(200)))
            ' -32767 is accepted; only Short.MinValue (-32768) is rejected below.
            Assert.Equal("Menos Trinta e Dois Mil e Setecentos e Sessenta e Sete", P.Int16.ToPortugueseString(-32767S))
            Assert.Equal("Menos Sete", P.Int32.ToPortugueseString(-7))
            ' The digits of the fraction follow "Virgula" as a whole number.
            Assert.Equal("Três Virgula Vinte e Cinco", P.Decimal.ToPortugueseString(3.25D))
            ' The sign is spoken once, before the whole part.
            Assert.Equal("Menos Três Virgula Sete", P.Double.ToPortugueseString(-3.7))
            ' A Decimal with no fraction gets no "Virgula" part.
            Assert.Equal("Doze", P.Decimal.ToPortugueseString(12D))

            ' Rejected: the minimum values have no positive counterpart; a Double beyond Long overflows.
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.Int64.ToPortugueseString(Long.MinValue))
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.Int32.ToPortugueseString(Integer.MinValue))
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.Int16.ToPortugueseString(Short.MinValue))
            ' 1E+30 fails converting to a whole number, so it throws OverflowException rather than
            ' a range exception.
            Assert.Throws(Of OverflowException)(Function() P.Double.ToPortugueseString(1.0E+30))
        End Sub

        <Fact>
        Public Sub Arrays_SubArrayInsertRemoveAppend()
            ' Begin and end are both inclusive indices: (1, 2) takes elements 1 and 2, i.e. 20 and
            ' 30.
            Assert.Equal(New Byte() {20, 30}, P.ByteArray.SubArray(New Byte() {10, 20, 30, 40}, 1, 2))
            ' Insert places the new items before the element at the index.
            Assert.Equal(New Byte() {1, 9, 8, 2}, P.ByteArray.Insert(New Byte() {1, 2}, 1, New Byte() {9, 8}))
            ' Removing the inclusive range 1..2 drops 2 and 3.
            Assert.Equal(New Byte() {1, 4}, P.ByteArray.Remove(New Byte() {1, 2, 3, 4}, 1, 2))
            Assert.Equal(New Byte() {1, 2}, P.ByteArray.Append(CByte(1), CByte(2)))

            ' When begin equals end, exactly one element is taken.
            Assert.Equal(New Short() {40}, P.Int16Array.SubArray(New Short() {10, 20, 30, 40}, 3, 3))
            Assert.Equal(New Short() {7, 1, 2}, P.Int16Array.Insert(New Short() {1, 2}, 0, 7S))
            Assert.Equal(New Short() {3, 4, 5}, P.Int16Array.Remove(New Short() {1, 2, 3, 4, 5}, 0, 1))
            Assert.Equal(New Short() {1, 2, 3}, P.Int16Array.Append(New Short() {1}, New Short() {2, 3}))

            Assert.Equal(New Integer() {20, 30, 40}, P.Int32Array.SubArray(New Integer() {10, 20, 30, 40}, 1, 3))
            ' A single value can be the source. Index 1 equals its length, so 7 and 8 are
            ' appended.
            Assert.Equal(New Integer() {5, 7, 8}, P.Int32Array.Insert(5, 1, New Integer() {7, 8}))
            ' Removing 3..4 drops the last two elements.
            Assert.Equal(New Integer() {1, 2, 3}, P.Int32Array.Remove(New Integer() {1, 2, 3, 4, 5}, 3, 4))
            Assert.Equal(New Integer() {1, 2}, P.Int32Array.Append(New Integer() {1}, 2))

            Assert.Equal(New Long() {10}, P.Int64Array.SubArray(New Long() {10, 20}, 0, 0))
            ' An index equal to the length appends.
            Assert.Equal(New Long() {1, 2, 3, 9}, P.Int64Array.Insert(New Long() {1, 2, 3}, 3, New Long() {9}))
            ' Removing indices 0..2 of a three-element array leaves it empty.
            Assert.Empty(P.Int64Array.Remove(New Long() {1, 2, 3}, 0, 2))
            Assert.Equal(New Long() {1, 2, 3}, P.Int64Array.Append(1L, New Long() {2, 3}))

            ' Rejected: an end before the begin, an index past the end, an empty source.
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.Int64Array.Remove(New Long() {1, 2, 3}, 2, 1))
            ' Index 3 is past the append position 2, so it is rejected.
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.ByteArray.Insert(New Byte() {1, 2}, 3, CByte(5)))
            Assert.Throws(Of B.IsArrayEmptyException)(Function() P.Int16Array.SubArray(New Short() {}, 0, 0))
            Assert.Throws(Of B.IsNullException)(Function() P.Int32Array.Append(CType(Nothing, Integer()), 1))
        End Sub

        <Fact>
        Public Sub Arrays_Occurrences_AreNonOverlapping()
            ' Matches do not overlap: after {1,1} at 0 the search resumes at 2. The fifth 1 is
            ' left over.
            Dim found() As P.Occurrence = P.Int32Array.FindOccurrences(New Integer() {1, 1, 1, 1, 1}, New Integer() {1, 1})
            Assert.Equal(New Integer() {0, 2}, found.Select(Function(o) o.BeginIndex).ToArray())
            Assert.Equal(New Byte() {1}, P.ByteArray.RemoveOccurrences(New Byte() {1, 2, 3, 2, 3}, New Byte() {2, 3}))
            ' Replacing with an empty array removes each occurrence.
            Assert.Equal(New Short() {2}, P.Int16Array.ReplaceOccurrences(New Short() {1, 2, 1}, 1S, New Short() {}))
            ' The replacement may be longer than the match; each {1,2} becomes {9,9,9}.
            Assert.Equal(New Long() {5, 9, 9, 9, 6, 9, 9, 9}, P.Int64Array.ReplaceOccurrences(New Long() {5, 1, 2, 6, 1, 2}, New Long() {1, 2}, New Long() {9, 9, 9}))
        End Sub

        <Fact>
        Public Sub Strings_SplitSearchReplaceAndGroups()
            ' Empty pieces are kept, including the trailing one, while empty input yields no
            ' pieces at all.
            Assert.Equal(New String() {"a", "", "b", ""}, P.String.Split("a,,b,", ","c))
            Assert.Equal(New String() {"a", "b"}, P.String.Split("a::b", "::"))
            Assert.Empty(P.String.Split("", ","))
            ' A soft hyphen, which a culture comparison ignores, is searched for like any character.
            Assert.Equal(New String() {"x", "y"}, P.String.Split("x" & ChrW(&HAD) & ",y", ChrW(&HAD) & ","))
            Assert.Equal("x y", P.String.ReplaceOccurrences("x" & ChrW(&HAD) & ",y", ChrW(&HAD) & ",", " "))
            Dim found() As P.Occurrence = P.String.FindOccurrences("aaaa", "aa")
            ' "aa" in "aaaa" matches at (0,1) and (2,3). EndIndex is inclusive and matches do not
            ' overlap.
            Assert.Equal(New Integer() {0, 1, 2, 3}, found.SelectMany(Function(o) {o.BeginIndex, o.EndIndex}).ToArray())
            ' "banana" loses both "an", leaving "b" and the final "a".
            Assert.Equal("ba", P.String.RemoveOccurrences("banana", "an"))
            Assert.Equal("bonono", P.String.ReplaceOccurrences("banana", "a"c, "o"))
            ' The range 1..3 is inclusive, so "bcd" is replaced.
            Assert.Equal("aXef", P.String.Replace("abcdef", 1, 3, "X"))
            ' With False the delimiters are stripped, and an empty group yields an empty string.
            ' With True (next line) they are kept, and multi-character delimiters are allowed.
            Assert.Equal(New String() {"a", "bc", ""}, P.String.SplitGroups("[a][bc][]", "["c, "]"c, False))
            Assert.Equal(New String() {"<<a>>", "<<b>>"}, P.String.SplitGroups("<<a>><<b>>", "<<", ">>", True))

            ' Rejected: an empty separator, a range that ends before it begins, text outside a group
            ' and an unclosed group.
            Assert.Throws(Of B.IsEmptyException)(Function() P.String.Split("a", ""))
            Assert.Throws(Of B.IsInRangeNotException)(Function() P.String.Replace("abcdef", 3, 1, "X"))
            ' Text before the first group is rejected, as is a group left open in the next line.
            Assert.Throws(Of P.StringInvalidException)(Function() P.String.SplitGroups("x[a]", "["c, "]"c, False))
            Assert.Throws(Of P.StringInvalidException)(Function() P.String.SplitGroups("[a", "["c, "]"c, False))
        End Sub

        <Fact>
        Public Sub DateTime_FormatsByCollectionAndExpression_WithEveryPart()
            ' A fixed culture keeps separators and names independent of the machine running the
            ' test.
            Dim en As CultureInfo = CultureInfo.GetCultureInfo("en-US")
            Dim d As New Date(2009, 12, 6, 8, 4, 3, 45) ' a Sunday
            Dim formats As New P.DateTimeFormatCollection
            formats.Add(New P.DateTimeFormatDay(True, "0"c))
            formats.Add(New P.DateTimeFormatSeparator(en, P.DateTimeFormatSeparatorValue.DateParts))
            formats.Add(New P.DateTimeFormatMonth(True, "0"c))
            formats.Add(New P.DateTimeFormatText("/"))
            formats.Add(New P.DateTimeFormatYear(2))
            formats.Add(New P.DateTimeFormatText(" "))
            formats.Add(New P.DateTimeFormatHour(True, "0"c))
            formats.Add(New P.DateTimeFormatSeparator(en, P.DateTimeFormatSeparatorValue.TimeParts))
            formats.Add(New P.DateTimeFormatMinute(False, "0"c))
            formats.Add(New P.DateTimeFormatText(":"))
            formats.Add(New P.DateTimeFormatSecond(True, "_"c))
            formats.Add(New P.DateTimeFormatText("."))
            formats.Add(New P.DateTimeFormatMillisecond(2))
            formats.Add(New P.DateTimeFormatText(" "))
            formats.Add(New P.DateTimeFormatMonthName(en, P.DateTimeFormatNameLength.Full, P.DateTimeFormatNameCasing.Upper))
            formats.Add(New P.DateTimeFormatWeekdayName(en, P.DateTimeFormatNameLength.Short, P.DateTimeFormatNameCasing.Lower))
            formats.Add(New P.DateTimeFormatWeekday(P.DateTimeFormatWeekdayStartingDay.Monday, 1))
            formats.Add(New P.DateTimeFormatWeekday(P.DateTimeFormatWeekdayStartingDay.Sunday, 0))
            ' Traced: day "06", date separator "/", month "12", "/", two-digit year "09", hour
            ' "08", ":", unpadded minute "4", ":". The second padded with "_" gives "_3", then
            ' ".". Two millisecond digits of 045 give "04". Then "DECEMBER", "sun", Sunday as 7
            ' counting from Monday at 1, and 0 counting from Sunday at 0.
            Const expected As String = "06/12/09 08:4:_3.04 DECEMBERsun70"
            Assert.Equal(expected, P.DateTime.Format(d, formats))

            ' Each part builds an expression that the expression overload parses back.
            Dim expression As String = String.Concat(formats.Cast(Of P.DateTimeFormat).Select(Function(f) f.ExpressionBuild()))
            Assert.Equal(expected, P.DateTime.Format(d, expression))
            ' The expression syntax is {part:property=value;…} per part, with text given as a text
            ' part.
            Assert.Equal("06/12/2009", P.DateTime.Format(d, "{day:paddingUse=true;paddingCharacter=0;}{text:value=/;}{month:paddingUse=true;paddingCharacter=0;}{text:value=/;}{year:digits=4;}"))

            ' Rejected: a group that matches no part, text outside a group, a parser given another
            ' part's expression, and an out-of-range property.
            Assert.Throws(Of B.IsInRegularExpressionNotException)(Function() P.DateTime.Format(d, "{day:paddingUse=yes;paddingCharacter=0;}"))
            ' Text outside braces is rejected.
            Assert.Throws(Of P.StringInvalidException)(Function() P.DateTime.Format(d, "day"))
            Dim day As P.DateTimeFormatDay = New P.DateTimeFormatDay()
            ' TryParse for day rejects an hour expression and sets its ByRef result to Nothing.
            Assert.False(P.DateTimeFormatDay.TryParse("{hour:paddingUse=false;paddingCharacter= ;}", day))
            Assert.Null(day)
            ' Digits outside what the year part allows are rejected; 2 and 4 are accepted above.
            Assert.Throws(Of B.IsInRangeNotException)(Function() New P.DateTimeFormatYear(5))
        End Sub

        <Theory>
        <InlineData("0aF", True)>
        <InlineData("", False)>
        <InlineData("0x1", False)>
        <InlineData("-1", False)>
        Public Sub Repository_HexadecimalNumber(ByVal value As String, ByVal expected As Boolean)
            ' Hexadecimal digits of either case match. Empty text, a "0x" prefix and a sign do
            ' not.
            Assert.Equal(expected, Text.RegularExpressions.Regex.IsMatch(value, B.RegularExpressions.Repository.HexadecimalNumber))
        End Sub

    End Class

End Namespace
