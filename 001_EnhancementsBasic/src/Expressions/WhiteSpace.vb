' Recognises runs of whitespace in an expression string and turns them into WhiteSpace tokens.
' __Parse does the scanning and returns its outcome as a plain object: either a WhiteSpace or a
' WhiteSpaceParseException. That lets Parse throw the outcome and TryParse answer False, neither
' needing a try/catch. ___ParseAll rescans only the Undetermined tokens of a list, one character
' at a time, and rebuilds the list with whitespace split out. ___RemoveAll later drops every
' WhiteSpace token again. Each token keeps the whole expression plus a begin index and an
' inclusive end index.
Imports System

Namespace Expressions
<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class WhiteSpace
   Inherits Token

#Region " Constructors "

      #Region " Singleton "

      Private Sub New( _
                     ByVal _expression As String, _
                     ByVal _expressionBeginIndex As Integer, _
                     ByVal _expressionEndIndex As Integer _
                     )
         MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)
      End Sub

      Private Shared Function __Parse( _
                                      ByVal _expression As String, _
                                      ByVal _expressionBeginIndex As Integer _
                                      ) As Object
         ' Any path that leaves this Nothing gets the exception object further down, so __Parse
         ' never returns Nothing.
         Dim _returnValue As Object = Nothing

         ' AndAlso stops at the first failing check, so _expression.Length is never read for a
         ' null string; an empty string or a start index outside 0 to Length - 1 also skips the
         ' scan.
         If (Assert.IsNullNot(_expression, "_expression", False)) _
         AndAlso (Assert.IsEmptyNot(_expression, "_expression", False)) _
         AndAlso (Assert.IsInRange(_expressionBeginIndex, "_expressionBeginIndex", 0, _expression.Length - 1, False)) _
         Then
            Dim _returnValueStringBuilder As New System.Text.StringBuilder(String.Empty)

            ' The scan runs towards the end of the whole expression and stops at the first
            ' character the whitespace check rejects.
            For _counter As Integer = _expressionBeginIndex To _expression.Length - 1
               If (Not Assert.IsUnicodeWhiteSpace(_expression.Chars(_counter), "_expression.Chars(_counter)", False)) Then
                  Exit For
               Else
                  _returnValueStringBuilder.Append(_expression(_counter))
               End If
            Next

            ' A non-empty run becomes a token with an inclusive end: in "a  b" from index 1 the
            ' run is two spaces, so the end is 1 + 2 - 1 = 2. Starting on a non-whitespace
            ' character gives an empty run and no token.
            If (Assert.IsEmptyNot(_returnValueStringBuilder.ToString, "_returnValueStringBuilder.ToString()", False)) Then
               _returnValue = New WhiteSpace( _
                                             _expression, _
                                             _expressionBeginIndex, _
                                             _expressionBeginIndex + _returnValueStringBuilder.ToString.Length - 1 _
                                             )
            End If
         End If

         If (Assert.IsNull(_returnValue, "_returnValue", False)) Then
            _returnValue = WhiteSpaceParseException.___Create(_expression, _expressionBeginIndex)
         End If

         Return _returnValue
      End Function

      #End Region
      #Region " Parse "

      Public Shared Function Parse( _
                                   ByVal _expression As String, _
                                   ByVal _expressionBeginIndex As Integer _
                                   ) As WhiteSpace
         Dim _returnValue As Object = __Parse( _
                                          _expression, _
                                          _expressionBeginIndex _
                                          )

         ' Throwing the stored object turns the value-style failure of __Parse into an ordinary
         ' exception for callers of Parse.
         If (Assert.IsOfType(_returnValue, "_returnValue", GetType(WhiteSpaceParseException), False)) Then
            WhiteSpaceParseException.___Throw(DirectCast(_returnValue, WhiteSpaceParseException))
         End If

         Return DirectCast(_returnValue, WhiteSpace)
      End Function

      #End Region
      #Region " TryParse "

      Public Shared Function TryParse( _
                                     ByVal _expression As String, _
                                     ByVal _expressionBeginIndex As Integer, _
                                     ByRef _result As WhiteSpace _
                                     ) As Boolean
         Dim _returnValue As Boolean = False
         Dim _dummy As Object = __Parse( _
                                    _expression, _
                                    _expressionBeginIndex _
                                    )

         ' On failure nothing is thrown; _result is reset to Nothing and False is returned.
         If (Assert.IsOfType(_dummy, "_dummy", GetType(WhiteSpaceParseException), False)) Then
            _result = Nothing
            _returnValue = False
         Else
            _result = DirectCast(_dummy, WhiteSpace)
            _returnValue = True
         End If

         Return _returnValue
      End Function

      #End Region

#End Region

   Public Overrides Function ToRepresentation() As String
      ' The representation is the raw whitespace the token spans, unchanged.
      Dim _returnValue As String = MyBase.ExpressionPart
      Return _returnValue
   End Function

   ''' <summary>
   ''' Takes the list ByRef because the caller's list is swapped for a newly built one; returns how
   ''' many WhiteSpace tokens were created. Tokens other than Undetermined pass through in their
   ''' original order.
   ''' </summary>
   Friend Shared Function ___ParseAll(ByRef _tokens As List(Of Token)) As Integer
      Assert.IsListFilled(_tokens, "_tokens", True)

      Dim _returnValue As Integer = 0
      Dim _tokens1 As List(Of Token) = New List(Of Token)

      For _counter1 As Integer = 0 To _tokens.Count - 1
         If (Assert.IsOfType(_tokens(_counter1), "_tokens(_counter1)", GetType(Undetermined), False)) Then
            Dim _token As Undetermined = DirectCast(_tokens(_counter1), Undetermined)

            ' Loop trough token's expression part
            For _counter2 As Integer = 0 To _token.ExpressionPart.Length - 1
               ' Try to Parse and if parsing is successful add to tokens
               Dim _result As WhiteSpace = Nothing
               ' Indices are absolute in the full expression. For "a  b" held as one Undetermined
               ' token, index 0 fails and goes on as a one-character Undetermined span, index 1
               ' yields a two-space WhiteSpace, and index 3 fails again.
               If (TryParse(_token.Expression, _token.ExpressionBeginIndex + _counter2, _result)) Then
                  _tokens1.Add(_result)
                  ' Skips the rest of the matched run: after a run of length 2 at offset 1,
                  ' _counter2 becomes 2 and Next moves it to 3, so no space is parsed twice.
                  _counter2 += _result.ExpressionPart.Length - 1
                  _returnValue += 1
               Else
                  ' If Parsing was not successful add to or replace _tokens1 Undetermined token
                  Undetermined.___AppendNewToEndOrReplaceLastWithNew( _
                                                                       _tokens1, _
                                                                       _token.Expression, _
                                                                       _token.ExpressionBeginIndex + _counter2, _
                                                                       _token.ExpressionBeginIndex + _counter2 _
                                                                       )
               End If
            Next
         Else
            _tokens1.Add(_tokens(_counter1))
         End If
      Next

      ' Move _tokens1 tokens to _tokens
      _tokens = _tokens1

      Return _returnValue
   End Function

   ''' <summary>
   ''' Walks backwards so that RemoveAt never shifts an index still to be visited.
   ''' </summary>
   Friend Shared Sub ___RemoveAll(ByVal _tokens As List(Of Token))
      Assert.IsListFilled(_tokens, "_tokens", True)

      For _counter As Integer = _tokens.Count - 1 To 0 Step -1
         If (Assert.IsOfType(_tokens(_counter), "_tokens(_counter)", GetType(WhiteSpace), False)) Then
            _tokens.RemoveAt(_counter)
         End If
      Next
   End Sub

End Class
End Namespace
