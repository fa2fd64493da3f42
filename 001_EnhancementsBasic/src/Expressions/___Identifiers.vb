' Checks strings as identifiers and identifier lists, each method returning a Boolean and, when
' _throwException is True, raising a specific exception on failure. AssertIsValid holds the
' per-string rule, and AssertAreValid applies it to each element, stopping at the first failure.
' AssertAreValidAndRepeatedNot first validates every string with throwing enabled and then looks
' for case-insensitive duplicates, while AssertAreRepeatedNot does the duplicate check alone. The
' class has only shared members and a private constructor, so it is used without instances.
Imports System.Diagnostics

Namespace Expressions
    <Serializable(), DebuggerStepThrough()> _
    Friend NotInheritable Class ___Identifiers

#Region "Constructors"

        Private Sub New()
        End Sub

#End Region

#Region "Methods"

        Friend Shared Function AssertIsValid(ByVal _string As String, ByVal _throwException As Boolean) As Boolean
            ' The argument check is passed True as its throw flag, unlike the identifier check
            ' below, which follows _throwException.
            Assert.IsEmptyNot(_string, "_string", True)

            Dim ___result As Boolean = False

            ' A one-character identifier must be a standard letter, so "a" passes and "_" fails.
            If Assert.IsInRange(_string.Length, "_string.Length", 1, 1, False) Then

                If ___Texts.StartsWithStandardLetter(_string) Then

                    ___result = True

                End If

            Else

                ' Longer strings may start with a letter or underscore, and the rest may hold only
                ' letters, digits and underscores, with at least one letter or digit somewhere:
                ' "_a1" passes, "__" fails.
                If (___Texts.StartsWithStandardLetter(_string) Or ___Texts.StartsWithUnderscore(_string)) _
                    AndAlso ___Texts.ContainsOnlyStandardLettersAndStandardDigitsAndUnderscores(_string.Substring(1)) _
                    AndAlso ___Texts.ContainsAtLeastOneStandardLetterOrStandardDigit(_string) Then

                    ___result = True

                End If

            End If

            If Not ___result And _throwException Then

                IdentifierIsValidNotException.___Throw(_string)

            End If

            Return ___result
        End Function

        Friend Shared Function AssertAreValid(ByVal _strings As String(), ByVal _throwException As Boolean) As Boolean
            Assert.IsListFilled(_strings, "_strings", True)

            Dim ___result As Boolean = True

            For Each ___currentString As String In _strings

                If Not AssertIsValid(___currentString, False) Then

                    ___result = False

                    Exit For
                End If

            Next

            If Not ___result And _throwException Then

                IdentifiersAreValidNotException.___Throw(_strings)

            End If

            Return ___result
        End Function

        Friend Shared Function AssertAreValidAndRepeatedNot(ByVal _strings As String(), ByVal _throwException As Boolean) As Boolean
            ' Invalid identifiers are raised here whatever _throwException says, so a False result
            ' from this method only ever reflects a repeat.
            AssertAreValid(_strings, True)

            Dim ___result As Boolean = True

            Dim ___distinctStrings As List(Of String) = New List(Of String)

            For Each ___currentString As String In _strings

                ' Comparison uses upper-cased copies, so "Name" and "NAME" count as a repeat.
                If ___distinctStrings.Contains(___Texts.ToUpper(___currentString)) Then

                    ___result = False

                    Exit For

                Else

                    ___distinctStrings.Add(___Texts.ToUpper(___currentString))

                End If

            Next

            If Not ___result And _throwException Then

                IdentifiersAreValidAndRepeatedException.___Throw(_strings)

            End If

            Return ___result
        End Function

        Friend Shared Function AssertAreRepeatedNot(ByVal _strings As String(), ByVal _throwException As Boolean) As Boolean
            Assert.IsListFilled(_strings, "_strings", True)

            Dim ___result As Boolean = True

            Dim ___distinctStrings As List(Of String) = New List(Of String)

            For Each ___currentString As String In _strings

                If ___distinctStrings.Contains(___Texts.ToUpper(___currentString)) Then

                    ___result = False

                    Exit For

                Else

                    ___distinctStrings.Add(___Texts.ToUpper(___currentString))

                End If

            Next

            If Not ___result And _throwException Then

                IdentifiersAreRepeatedException.___Throw(_strings)

            End If

            Return ___result
        End Function

#End Region

    End Class

End Namespace
