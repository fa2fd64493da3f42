#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

#End Region

Namespace Logging

  ''' <summary>
  ''' Class that generates tokens that can be used in <see cref="NameAttribute">names</see>.
  ''' </summary>
  ''' <example>
  ''' <code>
  ''' Dim _token as string = TokenGenerator.Guid.Value
  ''' </code>
  ''' </example>
  <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1812:AvoidUninstantiatedInternalClasses")> _
  Public NotInheritable Class TokenGenerator

#Region " Constructors "

#Region " Private "

    ''' <summary>
    ''' Builds one of the two shared tokens. Index 0 gives Guid and index 1 gives Creation, and only
    ''' these two indexes are used, by the shared fields below.
    ''' </summary>
    Private Sub New(ByVal _index As Integer)

      MyBase.New()

      Dim _value As String = String.Empty

      ' The name is wrapped in a bar on each side, giving "|Guid|" or "|Creation|". The closing
      ' bar keeps one token name from matching as the start of a longer one.
      _value &= __Suffix

      Select Case _index

        Case 0

          _value &= "Guid"
          ' Exactly 32 hex digits in either case, the shape Guid.ToString("N") produces. The
          ' pattern has no anchors, so it also matches inside a longer string.
          Me.RegularExpression = New Regex("[A-Fa-f0-9]{32}")

        Case 1

          _value &= "Creation"
          ' Fourteen digits in the order yyyyMMddHHmmss. Month runs 01 to 12, day 01 to 31, hour
          ' 00 to 23, and minute and second 00 to 59.
          Me.RegularExpression = New Regex("[0-9]{4}(0[1-9]|10|11|12)(0[1-9]|1[0-9]|2[0-9]|3[0-1])(0[0-9]|1[0-9]|2[0-3])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])(0[0-9]|1[0-9]|2[0-9]|3[0-9]|4[0-9]|5[0-9])")

      End Select

      _value &= __Suffix

      Me.Value = _value

    End Sub

#End Region

#End Region

#Region " Constants "

    ''' <summary>
    ''' A generated value holds only hex digits or digits and never "|", so replaced text cannot be
    ''' mistaken for a token.
    ''' </summary>
    Private Const __Prefix As String = "|"

    Private Const __Suffix As String = "|"

#End Region

#Region " Properties "

    ''' <summary>
    ''' Gets the token.
    ''' </summary>
    Public Property Value() As String
      Get

        Return __Value

      End Get
      Private Set(ByVal _value As String)

        __Value = _value

      End Set
    End Property

    ''' <summary>
    ''' Gets the regular expression that matches the token.
    ''' </summary>
    Public Property RegularExpression() As Regex
      Get

        Return __RegularExpression

      End Get
      Private Set(ByVal _value As Regex)

        __RegularExpression = _value

      End Set
    End Property

#End Region

#Region " Fields "

#Region " Shared "

#Region " ReadOnly "

    ''' <summary>
    ''' Gets the token that represents a Guid value in the format <c>xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx</c> which contains a sequence of 32 characters from the "0" to "9" and "A" to "F" sets.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenGenerator.Guid.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly Guid As TokenGenerator = New TokenGenerator(0)

    ''' <summary>
    ''' Gets the token that represents the value of a date and time that, when creating values, represents the present. Has the format of <c>yyyymmddhhmmss</c>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenGenerator.Creation.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly Creation As TokenGenerator = New TokenGenerator(1)

#End Region

#End Region

#End Region

#Region " Fields "

    Private __Value As String = Nothing

    Private __RegularExpression As Regex = Nothing

#End Region

#Region " Methods "

#Region " Internal "

    ''' <summary>
    ''' Parses a value in search for a token and returns it.
    ''' </summary>
    Friend Shared Function ___Parse(ByVal _value As String) As String

      ' Matches the whole value and ignores case, so "|guid|" is accepted but "x|Guid|" is not.
      ' Returns the bare name without bars. An unknown value reaches the second check with
      ' _returnValue still Nothing.
      ___Assert.___IsEmptyNot("_value", _value, True)

      Dim _returnValue As String = Nothing

      Dim _valueUpperInvariant As String = _value.ToUpperInvariant

      If _valueUpperInvariant = Guid.Value.ToUpperInvariant Then

        _returnValue = "Guid"

      ElseIf _valueUpperInvariant = Creation.Value.ToUpperInvariant Then

        _returnValue = "Creation"

      End If

      ___Assert.___IsEmptyNot("_returnValue", _returnValue, True)

      Return _returnValue

    End Function

    ''' <summary>
    ''' Removes all not eventually matched occurrences.
    ''' </summary>
    Friend Shared Function ___RemoveAllOccurrences(ByVal _value As String) As String

      ___Assert.___IsNullNot("_value", _value, True)

      ' The string builder is just a modest impediment by the calling methods, not a requisite. Converting it to string kills the modest impediment.
      Dim _returnValue As String = New StringBuilder(_value).ToString

      ' The removal ignores case, like ___Parse and the builders below, so "|guid|" is removed too.
      _returnValue = _returnValue.Replace(Guid.Value, String.Empty, StringComparison.OrdinalIgnoreCase)
      _returnValue = _returnValue.Replace(Creation.Value, String.Empty, StringComparison.OrdinalIgnoreCase)

      Return _returnValue

    End Function

    ''' <summary>
    ''' Returns all values as arrays.
    ''' </summary>
    Friend Shared Function ___AllValuesToArray() As String()

      ' Order follows the shared fields: Guid first, then Creation.
      Dim _list As List(Of String) = New List(Of String)

      _list.Add(Guid.Value)
      _list.Add(Creation.Value)

      Return _list.ToArray

    End Function

    ''' <summary>
    ''' Builds all regular expressions for the specified value.
    ''' </summary>
    Friend Shared Function ___BuildRegularExpressionFromFinalValue(ByVal _value As String) As String

      ___Assert.___IsNullNot("_value", _value, True)

      ' Walks the value from the left. Each token becomes its pattern and every other character
      ' becomes a one-character class written as a \u escape, so "a|Guid|" gives "[\u0061]{1}"
      ' followed by the Guid pattern.
      ' Token matching ignores case, and the result has no anchors.
      Dim _returnValue As StringBuilder = New StringBuilder(String.Empty)
      Dim _value_ As StringBuilder = New StringBuilder(_value)

      ' Every pass removes at least one character, so the loop always ends. An empty value returns
      ' an empty pattern.
      While _value_.Length > 0

        ' Guid.

        If _value_.ToString.StartsWith(Guid.Value, StringComparison.OrdinalIgnoreCase) Then

          ' Appending a Regex appends its ToString, which is the pattern text.
          _returnValue.Append(Guid.RegularExpression)
          _value_.Remove(0, Guid.Value.Length)
          Continue While

        End If

        ' Creation.

        If _value_.ToString.StartsWith(Creation.Value, StringComparison.OrdinalIgnoreCase) Then

          _returnValue.Append(Creation.RegularExpression)
          _value_.Remove(0, Creation.Value.Length)
          Continue While

        End If

        ' Otherwise, do the rest.

        _returnValue.Append("[\u" & AscW(_value_(0)).ToString("X4", CultureInfo.InvariantCulture) & "]{1}")
        _value_.Remove(0, 1)
        Continue While

      End While

      Return _returnValue.ToString

    End Function

    ''' <summary>
    ''' Replaces all occurrences with new values.
    ''' </summary>
    Friend Shared Function ___ReplaceAllOccurrencesWithNewValues(ByVal _value As String) As String

      ___Assert.___IsNullNot("_value", _value, True)

      Dim _returnValue As StringBuilder = New StringBuilder(String.Empty)
      Dim _value_ As StringBuilder = New StringBuilder(_value)

      While _value_.Length > 0

        ' Guid.

        If _value_.ToString.StartsWith(Guid.Value, StringComparison.OrdinalIgnoreCase) Then

          ' A new Guid is made per occurrence, so two Guid tokens in one value get different
          ' values.
          _returnValue.Append(__ReplaceAllOccurrencesWithNewValuesGuidCreate())
          _value_.Remove(0, Guid.Value.Length)
          Continue While

        End If

        ' Creation.

        If _value_.ToString.StartsWith(Creation.Value, StringComparison.OrdinalIgnoreCase) Then

          ' Each occurrence reads the clock again, so two Creation tokens can differ if a second
          ' passes between them.
          _returnValue.Append(__ReplaceAllOccurrencesWithNewValuesCreationCreate())
          _value_.Remove(0, Creation.Value.Length)
          Continue While

        End If

        ' Otherwise, do the rest.

        _returnValue.Append(_value_.Chars(0))
        _value_.Remove(0, 1)
        Continue While

      End While

      Return _returnValue.ToString

    End Function

#Region " Private "

    ''' <summary>
    ''' Creates an <c>N</c> <see cref="Value">token.</see>
    ''' </summary>
    ''' <remarks>This method exists mostly for performance reasons. Example, Guid has an "N" format that returns a string representation of the current <see cref="Value">token.</see></remarks>
    Private Shared Function __ReplaceAllOccurrencesWithNewValuesGuidCreate() As String

      ' "N" gives 32 lowercase hex digits without hyphens, which the Guid pattern matches.
      Return System.Guid.NewGuid.ToString("N", CultureInfo.InvariantCulture)

    End Function

    ''' <summary>
    ''' Creates a <see cref="Value">token.</see>
    ''' </summary>
    ''' <remarks>This method exists mostly for performace reasons. Example, caching <c>DateTime.Now</c>.</remarks>
    Private Shared Function __ReplaceAllOccurrencesWithNewValuesCreationCreate() As String

      ' The clock is read once, so all six fields come from the same instant, in local time.
      Dim _now As Date = Date.Now
      Dim _stringBuilder As System.Text.StringBuilder = New Text.StringBuilder(String.Empty)

      ' Year.

      _stringBuilder.Append(_now.Year.ToString(CultureInfo.InvariantCulture).PadLeft(4, "0"c))

      ' Month.

      _stringBuilder.Append(_now.Month.ToString(CultureInfo.InvariantCulture).PadLeft(2, "0"c))

      ' Day.

      _stringBuilder.Append(_now.Day.ToString(CultureInfo.InvariantCulture).PadLeft(2, "0"c))

      ' Hour.

      _stringBuilder.Append(_now.Hour.ToString(CultureInfo.InvariantCulture).PadLeft(2, "0"c))

      ' Minute.

      _stringBuilder.Append(_now.Minute.ToString(CultureInfo.InvariantCulture).PadLeft(2, "0"c))

      ' Second.

      _stringBuilder.Append(_now.Second.ToString(CultureInfo.InvariantCulture).PadLeft(2, "0"c))

      ' Each field is zero-padded to a fixed width (month 3 becomes "03"), so the result is always
      ' 14 digits and matches the Creation pattern.
      Return _stringBuilder.ToString

    End Function

#End Region

#End Region

#End Region

  End Class

End Namespace
