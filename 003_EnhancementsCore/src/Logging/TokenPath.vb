#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports System.IO
Imports System.Text

#End Region

Namespace Logging

  ''' <summary>
  ''' Class that provides tokens that can be used in <see cref="NameAttribute">paths</see>.
  ''' </summary>
  ''' <example>
  ''' <code>
  ''' Dim _token as string = TokenPath.CurrentFolder.Value
  ''' </code>
  ''' </example>
  <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1812:AvoidUninstantiatedInternalClasses")> _
  Public NotInheritable Class TokenPath

#Region " Constructors "

#Region " Private "

    ''' <summary>
    ''' Builds one of the sixteen shared tokens; indexes 0 to 15 follow the order of the shared
    ''' fields below. Each even index names a folder, and the next odd index names the root of that
    ''' folder's path.
    ''' </summary>
    Private Sub New(ByVal _index As Integer)

      MyBase.New()

      Dim _value As String = String.Empty

      ' Both bars are "|", so a token reads like "|ProgramFolder|". With a bar on each side, no
      ' token occurs inside another. For example, "|ProgramFolder|" is not found in
      ' "|RoamingProgramUserFolder|" or "|ProgramFolderDrive|", so the order of the Replace calls
      ' below does not change the result.
      _value &= __Suffix

      Select Case _index

        Case 0

          _value &= "TemporaryUserFolder"

        Case 1

          _value &= "TemporaryUserFolderDrive"

        Case 2

          _value &= "RoamingProgramUserFolder"

        Case 3

          _value &= "RoamingProgramUserFolderDrive"

        Case 4

          _value &= "ProgramFolder"

        Case 5

          _value &= "ProgramFolderDrive"

        Case 6

          _value &= "UserDesktopFolder"

        Case 7

          _value &= "UserDesktopFolderDrive"

        Case 8

          _value &= "InternetCacheUserFolder"

        Case 9

          _value &= "InternetCacheUserFolderDrive"

        Case 10

          _value &= "ProgramUserFolder"

        Case 11

          _value &= "ProgramUserFolderDrive"

        Case 12

          _value &= "DocumentsUserFolder"

        Case 13

          _value &= "DocumentsUserFolderDrive"

        Case 14

          _value &= "CurrentFolder"

        Case 15

          _value &= "CurrentFolderDrive"

      End Select

      _value &= __Suffix

      Me.Value = _value

    End Sub

#End Region

#End Region

#Region " Constants "

    ''' <summary>
    ''' Tokens are delimited by "|", which cannot appear in a Windows path, so a resolved folder
    ''' never contains token text.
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

#End Region

#Region " Fields "

#Region " Shared "

#Region " ReadOnly "

    ''' <summary>
    ''' Gets the token that matches <see cref="Path.GetTempPath">Path.GetTempPath()</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.TemporaryUserFolder.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly TemporaryUserFolder As TokenPath = New TokenPath(0)

    ''' <summary>
    ''' Gets the token that matches <see cref="Path.GetPathRoot">Path.GetPathRoot(Path.GetTempPath())</see>
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.TemporaryUserFolderDrive.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly TemporaryUserFolderDrive As TokenPath = New TokenPath(1)

    ''' <summary>
    ''' Gets the token that matches <see cref="Environment.GetFolderPath">Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.RoamingProgramUserFolder.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly RoamingProgramUserFolder As TokenPath = New TokenPath(2)

    ''' <summary>
    ''' Gets the token that matches <see cref="Path.GetPathRoot">Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.RoamingProgramUserFolderDrive.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly RoamingProgramUserFolderDrive As TokenPath = New TokenPath(3)

    ''' <summary>
    ''' Gets the token that matches <see cref="Environment.GetFolderPath">Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.ProgramFolder.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly ProgramFolder As TokenPath = New TokenPath(4)

    ''' <summary>
    ''' Gets the token that matches <see cref="Path.GetPathRoot">Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.ProgramFolderDrive.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly ProgramFolderDrive As TokenPath = New TokenPath(5)

    ''' <summary>
    ''' Gets the token that matches <see cref="Environment.GetFolderPath">Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.UserDesktopFolder.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly UserDesktopFolder As TokenPath = New TokenPath(6)

    ''' <summary>
    ''' Gets the token that matches <see cref="Path.GetPathRoot">Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.UserDesktopFolderDrive.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly UserDesktopFolderDrive As TokenPath = New TokenPath(7)

    ''' <summary>
    ''' Gets the token that matches <c>Environment.GetFolderPath(Environment.SpecialFolder.InternetCache)</c>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.InternetCacheUserFolder.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly InternetCacheUserFolder As TokenPath = New TokenPath(8)

    ''' <summary>
    ''' Gets the token that matches <see cref="Path.GetPathRoot">Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache))</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.InternetCacheUserFolderDrive.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly InternetCacheUserFolderDrive As TokenPath = New TokenPath(9)

    ''' <summary>
    ''' Gets the token that matches <see cref="Environment.GetFolderPath">Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.ProgramUserFolder.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly ProgramUserFolder As TokenPath = New TokenPath(10)

    ''' <summary>
    ''' Gets the token that matches <see cref="Path.GetPathRoot">Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.ProgramUserFolderDrive.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly ProgramUserFolderDrive As TokenPath = New TokenPath(11)

    ''' <summary>
    ''' Gets the token that matches <see cref="Environment.GetFolderPath">Environment.GetFolderPath(Environment.SpecialFolder.Personal)</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.DocumentsUserFolder.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly DocumentsUserFolder As TokenPath = New TokenPath(12)

    ''' <summary>
    ''' Gets the token that matches <see cref="Path.GetPathRoot">Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.Personal))</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.DocumentsUserFolderDrive.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly DocumentsUserFolderDrive As TokenPath = New TokenPath(13)

    ''' <summary>
    ''' Gets the token that matches <see cref="Directory.GetCurrentDirectory"/>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.CurrentFolder.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly CurrentFolder As TokenPath = New TokenPath(14)

    ''' <summary>
    ''' Gets the token that matches <see cref="Path.GetPathRoot">Path.GetPathRoot(Directory.GetCurrentDirectory)</see>.
    ''' </summary>
    ''' <example>
    ''' <code>
    ''' Dim _token as string = TokenPath.CurrentFolderDrive.Value
    ''' </code>
    ''' </example>
    Public Shared ReadOnly CurrentFolderDrive As TokenPath = New TokenPath(15)

#End Region

#End Region

#End Region

#Region " Fields "

    ''' <summary>
    ''' Assigned only by the constructor through the private setter; the token text never changes
    ''' afterwards.
    ''' </summary>
    Private __Value As String = Nothing

#End Region

#Region " Methods "

#Region " Internal "

    ''' <summary>
    ''' Parses a value in search for a token and returns it.
    ''' </summary>
    Friend Shared Function ___Parse(ByVal _value As String) As String

      ' Resolves a single token to its location on this machine at call time; nothing is cached.
      ' The whole value must be a token, compared while ignoring case.
      ___Assert.___IsEmptyNot("_value", _value, True)

      Dim _returnValue As String = Nothing

      Dim _valueUpperInvariant As String = _value.ToUpperInvariant

      If _valueUpperInvariant = TemporaryUserFolder.Value.ToUpperInvariant Then

        ' Path.GetTempPath ends with a directory separator. The GetFolderPath and
        ' GetCurrentDirectory results do not, except for a root, so a name built on this token
        ' needs no extra separator.
        _returnValue = Path.GetTempPath

      ElseIf _valueUpperInvariant = TemporaryUserFolderDrive.Value.ToUpperInvariant Then

        ' Drive variants give the root of the path, such as "C:\" for a folder on drive C.
        _returnValue = Path.GetPathRoot(System.IO.Path.GetTempPath)

      ElseIf _valueUpperInvariant = RoamingProgramUserFolder.Value.ToUpperInvariant Then

        ' GetFolderPath returns an empty string for a special folder that does not exist on this
        ' machine, so such a token reaches the check below empty.
        _returnValue = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

      ElseIf _valueUpperInvariant = RoamingProgramUserFolderDrive.Value.ToUpperInvariant Then

        _returnValue = Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))

      ElseIf _valueUpperInvariant = ProgramFolder.Value.ToUpperInvariant Then

        _returnValue = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

      ElseIf _valueUpperInvariant = ProgramFolderDrive.Value.ToUpperInvariant Then

        _returnValue = Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))

      ElseIf _valueUpperInvariant = UserDesktopFolder.Value.ToUpperInvariant Then

        _returnValue = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

      ElseIf _valueUpperInvariant = UserDesktopFolderDrive.Value.ToUpperInvariant Then

        _returnValue = Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))

      ElseIf _valueUpperInvariant = InternetCacheUserFolder.Value.ToUpperInvariant Then

        _returnValue = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache)

      ElseIf _valueUpperInvariant = InternetCacheUserFolderDrive.Value.ToUpperInvariant Then

        _returnValue = Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache))

      ElseIf _valueUpperInvariant = ProgramUserFolder.Value.ToUpperInvariant Then

        _returnValue = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

      ElseIf _valueUpperInvariant = ProgramUserFolderDrive.Value.ToUpperInvariant Then

        _returnValue = Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))

      ElseIf _valueUpperInvariant = DocumentsUserFolder.Value.ToUpperInvariant Then

        _returnValue = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

      ElseIf _valueUpperInvariant = DocumentsUserFolderDrive.Value.ToUpperInvariant Then

        _returnValue = Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.Personal))

      ElseIf _valueUpperInvariant = CurrentFolder.Value.ToUpperInvariant Then

        ' The current directory belongs to the process and can be changed at any time, so this
        ' value can differ between calls.
        _returnValue = Directory.GetCurrentDirectory

      ElseIf _valueUpperInvariant = CurrentFolderDrive.Value.ToUpperInvariant Then

        _returnValue = Path.GetPathRoot(Directory.GetCurrentDirectory)

      End If

      ' An unknown token leaves _returnValue Nothing when it reaches this check.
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

      ' Removal is ordinal and case-sensitive, unlike ___Parse, so a token written in other casing
      ' stays in the text.
      _returnValue = _returnValue.Replace(CurrentFolder.Value, String.Empty)
      _returnValue = _returnValue.Replace(CurrentFolderDrive.Value, String.Empty)
      _returnValue = _returnValue.Replace(DocumentsUserFolder.Value, String.Empty)
      _returnValue = _returnValue.Replace(DocumentsUserFolderDrive.Value, String.Empty)
      _returnValue = _returnValue.Replace(InternetCacheUserFolder.Value, String.Empty)
      _returnValue = _returnValue.Replace(InternetCacheUserFolderDrive.Value, String.Empty)
      _returnValue = _returnValue.Replace(ProgramFolder.Value, String.Empty)
      _returnValue = _returnValue.Replace(ProgramFolderDrive.Value, String.Empty)
      _returnValue = _returnValue.Replace(ProgramUserFolder.Value, String.Empty)
      _returnValue = _returnValue.Replace(ProgramUserFolderDrive.Value, String.Empty)
      _returnValue = _returnValue.Replace(RoamingProgramUserFolder.Value, String.Empty)
      _returnValue = _returnValue.Replace(RoamingProgramUserFolderDrive.Value, String.Empty)
      _returnValue = _returnValue.Replace(TemporaryUserFolder.Value, String.Empty)
      _returnValue = _returnValue.Replace(TemporaryUserFolderDrive.Value, String.Empty)
      _returnValue = _returnValue.Replace(UserDesktopFolder.Value, String.Empty)
      _returnValue = _returnValue.Replace(UserDesktopFolderDrive.Value, String.Empty)

      Return _returnValue

    End Function

    ''' <summary>
    ''' Replaces all occurrences.
    ''' </summary>
    Friend Shared Function ___ReplaceAllOccurrences(ByVal _value As String) As String

      ___Assert.___IsNullNot("_value", _value, True)

      ' The string builder is just a modest impediment by the calling methods, not a requisite. Converting it to string kills the modest impediment.
      Dim _returnValue As String = New StringBuilder(_value).ToString

      ' Every replacement value is computed on each call whether or not its token is present, so
      ' all sixteen locations are queried each time. Matching is ordinal and case-sensitive.
      ' Because "|" cannot appear in a Windows path, an inserted path cannot form a new token for
      ' the later Replace calls.
      _returnValue = _returnValue.Replace(TemporaryUserFolder.Value, System.IO.Path.GetTempPath)
      _returnValue = _returnValue.Replace(TemporaryUserFolderDrive.Value, System.IO.Path.GetPathRoot(System.IO.Path.GetTempPath))
      _returnValue = _returnValue.Replace(RoamingProgramUserFolder.Value, System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
      _returnValue = _returnValue.Replace(RoamingProgramUserFolderDrive.Value, System.IO.Path.GetPathRoot(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)))
      _returnValue = _returnValue.Replace(ProgramFolder.Value, System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))
      _returnValue = _returnValue.Replace(ProgramFolderDrive.Value, System.IO.Path.GetPathRoot(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)))
      _returnValue = _returnValue.Replace(UserDesktopFolder.Value, System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
      _returnValue = _returnValue.Replace(UserDesktopFolderDrive.Value, System.IO.Path.GetPathRoot(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)))
      _returnValue = _returnValue.Replace(InternetCacheUserFolder.Value, System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache))
      _returnValue = _returnValue.Replace(InternetCacheUserFolderDrive.Value, System.IO.Path.GetPathRoot(System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache)))
      _returnValue = _returnValue.Replace(ProgramUserFolder.Value, System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
      _returnValue = _returnValue.Replace(ProgramUserFolderDrive.Value, System.IO.Path.GetPathRoot(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)))
      _returnValue = _returnValue.Replace(DocumentsUserFolder.Value, System.Environment.GetFolderPath(Environment.SpecialFolder.Personal))
      _returnValue = _returnValue.Replace(DocumentsUserFolderDrive.Value, System.IO.Path.GetPathRoot(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)))
      ' Read separately on each call, so a change of the process's current directory shows up in
      ' the next result.
      _returnValue = _returnValue.Replace(CurrentFolder.Value, System.IO.Directory.GetCurrentDirectory)
      _returnValue = _returnValue.Replace(CurrentFolderDrive.Value, System.IO.Path.GetPathRoot(System.IO.Directory.GetCurrentDirectory))

      Return _returnValue

    End Function

#End Region

#End Region

  End Class

End Namespace
