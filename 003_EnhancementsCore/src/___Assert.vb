' Provides shared assertion helpers that test a value and either return the outcome as a Boolean
' or throw a typed exception when the test fails and the caller passed True for _throwException.
' Each check comes as a pair: the positive form throws the matching "Not" exception when its test
' is false, and the "Not" form throws the plain exception. Most checks first call ___IsNullNot
' with throwing on, so a null argument always throws IsNullException, whatever _throwException
' says. The XML checks load byte arrays through memory streams. The schema and document validation
' checks collect validation errors in per-thread flags that each call resets before it reads.
Imports System
Imports System.Xml
Imports System.Xml.Schema
Imports System.Text.RegularExpressions
Imports System.IO


''' <summary>
''' The attribute makes the debugger step over these helpers instead of into them. The private
''' constructor means the class is used only through its shared functions.
''' </summary>
<Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Friend NotInheritable Class ___Assert

  ''' <summary>
  ''' Blocks instantiation; every member is Shared.
  ''' </summary>
  Private Sub New()
  End Sub


#Region ">IsNull"
  ''' <summary>
  ''' Returns True when _object is Nothing. When the object is not null and throwing is requested,
  ''' the exception carries the unexpected non-null object so the caller can inspect it.
  ''' </summary>
  Friend Shared Function ___IsNull(ByVal _objectName As String, ByVal _object As Object, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = (_object Is Nothing)
    If (_return = False And _throwException = True) Then
      Throw New IsNullNotException(_objectName, _object)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' Serves as the guard that most other checks call with throwing on, so those checks all report a
  ''' null argument as IsNullException under the given name.
  ''' </summary>
  Friend Shared Function ___IsNullNot(ByVal _objectName As String, ByVal _object As Object, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = Not (_object Is Nothing)
    If (_return = False And _throwException = True) Then
      Throw New IsNullException(_objectName)
    End If
    Return _return
  End Function
#End Region
#Region ">IsEmpty"
  ''' <summary>
  ''' Accepts only a non-null string; a null string throws from the guard even when _throwException
  ''' is False.
  ''' </summary>
  Friend Shared Function ___IsEmpty(ByVal _objectName As String, ByVal _object As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    ' Only a zero-length string equals String.Empty, so ignoring case changes nothing here; for
    ' example "  " (two spaces) gives False.
    _return = String.Equals(_object, String.Empty, StringComparison.OrdinalIgnoreCase)
    If (_return = False And _throwException = True) Then
      Throw New IsEmptyNotException(_objectName)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' Same null guard as ___IsEmpty; returns True for any string with at least one character,
  ''' including whitespace-only strings.
  ''' </summary>
  Friend Shared Function ___IsEmptyNot(ByVal _objectName As String, ByVal _object As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    _return = Not String.Equals(_object, String.Empty, StringComparison.OrdinalIgnoreCase)
    If (_return = False And _throwException = True) Then
      Throw New IsEmptyException(_objectName)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' Works for GUID 
  ''' This Guid structure is based on Class Equals. 
  ''' </summary>
  Friend Shared Function ___IsEmpty(ByVal _objectName As String, ByVal _object As System.Guid, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ' Compares by value against Guid.Empty; no null check is needed because Guid is a structure.
    _return = System.Guid.Equals(_object, System.Guid.Empty)
    If (_return = False And _throwException = True) Then
      Throw New IsEmptyNotException(_objectName)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' Works for GUID 
  ''' This Guid structure is based on Class Equals. 
  ''' </summary>
  Friend Shared Function ___IsEmptyNot(ByVal _objectName As String, ByVal _object As System.Guid, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ' Inverts the Guid.Empty comparison, so any Guid other than Guid.Empty passes.
    _return = (System.Guid.Equals(_object, System.Guid.Empty) = False)
    If (_return = False And _throwException = True) Then
      Throw New IsEmptyException(_objectName)
    End If
    Return _return
  End Function
#End Region
#Region ">IsUnicodeWhiteSpace"
  ''' <summary>
  ''' Char.IsWhiteSpace covers Unicode space separators and control whitespace, so space, tab and
  ''' the non-breaking space all return True.
  ''' </summary>
  Friend Shared Function ___IsUnicodeWhiteSpace(ByVal _objectName As String, ByVal _object As Char, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = Char.IsWhiteSpace(_object)
    If (_return = False And _throwException = True) Then
      Throw New IsUnicodeWhiteSpaceNotException(_objectName, _object)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsUnicodeWhiteSpaceNot(ByVal _objectName As String, ByVal _object As Char, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = Char.IsWhiteSpace(_object) = False
    If (_return = False And _throwException = True) Then
      Throw New IsUnicodeWhiteSpaceException(_objectName, _object)
    End If
    Return _return
  End Function
#End Region
#Region ">IsOfType"
  ''' <summary>
  ''' Tests exact runtime type identity, not assignability; both the object and the type must be
  ''' non-null or IsNullException is thrown.
  ''' </summary>
  Friend Shared Function ___IsOfType(ByVal _objectName As String, ByVal _object As Object, ByVal _objectType As Type, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot("_object", _object, True)
    ___IsNullNot("_objectType", _objectType, True)
    ' Subclasses and interfaces do not match, e.g. a String checked against GetType(Object)
    ' returns False.
    _return = _object.GetType Is _objectType
    If (_return = False And _throwException = True) Then
      Throw New IsOfTypeNotException(_objectName, _object, _objectType)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsOfTypeNot(ByVal _objectName As String, ByVal _object As Object, ByVal _objectType As Type, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot("_object", _object, True)
    ___IsNullNot("_objectType", _objectType, True)
    _return = _object.GetType IsNot _objectType
    If (_return = False And _throwException = True) Then
      Throw New IsOfTypeException(_objectName, _object, _objectType)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' With this function,you can have a range of Types.
  ''' </summary>
  Friend Shared Function ___IsOfType(ByVal _objectName As String, ByVal _object As Object, ByVal _objectTypeArray() As Type, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean
    Dim _objectTypeArrayItem As Type

    ' The array must be non-null, but null entries inside it are tolerated and skipped below.
    ___IsNullNot("_object", _object, True)
    ___IsNullNot("_objectTypeArray", _objectTypeArray, True)
    ' Starts False so an empty type array yields False (no type matched).
    _return = False
    For Each _objectTypeArrayItem In _objectTypeArray
      ' Passing False here turns a null entry into a skip rather than an exception.
      If ___IsNullNot("_objectTypeArrayItem", _objectTypeArrayItem, False) Then
        ' Stops at the first exact match; the order of the array does not affect the result.
        If _object.GetType() Is _objectTypeArrayItem Then
          _return = True
          Exit For
        End If
      End If
    Next _objectTypeArrayItem
    If (_return = False And _throwException = True) Then
      Throw New IsOfTypeNotException(_objectName, _object, _objectTypeArray)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsOfTypeNot(ByVal _objectName As String, ByVal _object As Object, ByVal _objectTypeArray() As Type, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean
    Dim _objectTypeArrayItem As Type

    ___IsNullNot("_object", _object, True)
    ___IsNullNot("_objectTypeArray", _objectTypeArray, True)
    ' Starts True: an empty array, or one with only null entries, means no forbidden type matched.
    _return = True
    For Each _objectTypeArrayItem In _objectTypeArray
      If ___IsNullNot("_objectTypeArrayItem", _objectTypeArrayItem, False) Then
        If _object.GetType() Is _objectTypeArrayItem Then
          _return = False
          Exit For
        End If
      End If
    Next _objectTypeArrayItem
    If (_return = False And _throwException = True) Then
      Throw New IsOfTypeException(_objectName, _object, _objectTypeArray)
    End If
    Return _return
  End Function

#End Region
#Region ">IsInRange"
  ''' <summary>
  ''' Both bounds are inclusive: with minimum 1 and maximum 10, 10 returns True and 11 returns
  ''' False. When minimum exceeds maximum, no value can pass.
  ''' </summary>
  Friend Shared Function ___IsInRange(ByVal _objectName As String, ByVal _object As Long, ByVal _objectMinimum As Long, ByVal _objectMaximum As Long, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = (_object >= _objectMinimum And _object <= _objectMaximum)
    If (_return = False And _throwException = True) Then
      Throw New IsInRangeNotException(_objectName, _object, _objectMinimum, _objectMaximum)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsInRangeNot(ByVal _objectName As String, ByVal _object As Long, ByVal _objectMinimum As Long, ByVal _objectMaximum As Long, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ' Negates the same inclusive test, so with bounds 1 to 10 the value 0 returns True and 1
    ' returns False.
    _return = (_object >= _objectMinimum And _object <= _objectMaximum) = False
    If (_return = False And _throwException = True) Then
      Throw New IsInRangeException(_objectName, _object, _objectMinimum, _objectMaximum)
    End If
    Return _return
  End Function
#End Region
#Region ">IsEqual"
  ''' <summary>
  ''' Both strings must be non-null, and each null check throws under its own supplied name.
  ''' </summary>
  Friend Shared Function ___IsEqual(ByVal _objectName As String, ByVal _object As String, _
    ByVal _object2Name As String, ByVal _object2 As String, _
    ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    ___IsNullNot(_object2Name, _object2, True)
    ' Ordinal comparison is case- and culture-sensitive to the exact code units, so "A" and "a"
    ' are unequal.
    _return = String.Equals(_object, _object2, StringComparison.Ordinal)
    If (_return = False And _throwException = True) Then
      Throw New IsEqualNotException(_objectName, _object, _object2Name, _object2)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsEqualNot(ByVal _objectName As String, ByVal _object As String, _
    ByVal _object2Name As String, ByVal _object2 As String, _
    ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    ___IsNullNot(_object2Name, _object2, True)
    _return = String.Equals(_object, _object2, StringComparison.Ordinal) = False
    If (_return = False And _throwException = True) Then
      Throw New IsEqualException(_objectName, _object, _object2Name, _object2)
    End If
    Return _return
  End Function
#End Region

#Region ">Is"
  ''' <summary>
  ''' Tests reference identity, not value equality. Value types are boxed separately for each
  ''' parameter, so passing the same Integer twice returns False.
  ''' </summary>
  Friend Shared Function ___Is(ByVal _objectName As String, ByVal _object As Object, _
    ByVal _object2Name As String, ByVal _object2 As Object, _
    ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    ___IsNullNot(_object2Name, _object2, True)
    _return = Object.ReferenceEquals(_object, _object2)
    If (_return = False And _throwException = True) Then
      Throw New IsNotException(_objectName, _object, _object2Name, _object2)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsNot(ByVal _objectName As String, ByVal _object As Object, _
    ByVal _object2Name As String, ByVal _object2 As Object, _
    ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    ___IsNullNot(_object2Name, _object2, True)
    ' Two distinct instances with equal contents still count as "not the same", so this returns
    ' True for them.
    _return = Object.ReferenceEquals(_object, _object2) = False
    If (_return = False And _throwException = True) Then
      Throw New IsException(_objectName, _object, _object2Name, _object2)
    End If
    Return _return
  End Function
#End Region
#Region ">IsTrue"
  ''' <summary>
  ''' The caller evaluates the condition; this only maps the Boolean onto the return value or
  ''' IsTrueNotException.
  ''' </summary>
  Friend Shared Function ___IsTrue(ByVal _objectName As String, ByVal _object As Boolean, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = _object
    If (_return = False And _throwException = True) Then
      Throw New IsTrueNotException(_objectName)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsTrueNot(ByVal _objectName As String, ByVal _object As Boolean, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = _object = False
    If (_return = False And _throwException = True) Then
      Throw New IsTrueException(_objectName)
    End If
    Return _return
  End Function
#End Region
#Region ">IsPathValid"
  ''' <summary>
  ''' Checks only for characters listed by Path.GetInvalidPathChars; it does not check that the path
  ''' exists or is rooted, and an empty string passes.
  ''' </summary>
  Friend Shared Function ___IsPathValid(ByVal _objectName As String, ByVal _object As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    _return = _object.IndexOfAny(IO.Path.GetInvalidPathChars) = -1
    If (_return = False And _throwException = True) Then
      Throw New IsPathValidNotException(_objectName, _object)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsPathValidNot(ByVal _objectName As String, ByVal _object As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    _return = _object.IndexOfAny(IO.Path.GetInvalidPathChars) <> -1
    If (_return = False And _throwException = True) Then
      Throw New IsPathValidException(_objectName, _object)
    End If
    Return _return
  End Function
#End Region
#Region ">IsPathPartValid"
  ''' <summary>
  ''' GetInvalidFileNameChars includes '/', so a single file or folder name passes but a
  ''' multi-segment path such as "a/b" fails.
  ''' </summary>
  Friend Shared Function ___IsPathPartValid(ByVal _objectName As String, ByVal _object As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    _return = _object.IndexOfAny(IO.Path.GetInvalidFileNameChars) = -1
    If (_return = False And _throwException = True) Then
      Throw New IsPathPartValidNotException(_objectName, _object)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsPathPartValidNot(ByVal _objectName As String, ByVal _object As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    _return = _object.IndexOfAny(IO.Path.GetInvalidFileNameChars) <> -1
    If (_return = False And _throwException = True) Then
      Throw New IsPathPartValidException(_objectName, _object)
    End If
    Return _return
  End Function
#End Region
#Region ">IsIn"
  ''' <summary>
  ''' Char search is ordinal; an empty _object never contains the character and returns False.
  ''' </summary>
  Friend Shared Function ___IsIn(ByVal _objectName As String, ByVal _object As String, ByVal _objectCharacter As Char, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    _return = _object.IndexOf(_objectCharacter) <> -1
    If (_return = False And _throwException = True) Then
      Throw New IsInNotException(_objectName, _object, _objectCharacter)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsInNot(ByVal _objectName As String, ByVal _object As String, ByVal _objectCharacter As Char, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    _return = _object.IndexOf(_objectCharacter) = -1
    If (_return = False And _throwException = True) Then
      Throw New IsInException(_objectName, _object, _objectCharacter)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' This method searches for ANY array item in the object. This means that 
  ''' _object DOESN'T have to contain ALL array items(EQUALS TO LOGIC "OR"),
  ''' just only one at minimum. 
  ''' </summary>
  Friend Shared Function ___IsIn(ByVal _objectName As String, ByVal _object As String, ByVal _objectArray() As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean
    Dim _objectArrayItem As String

    ' Accepts the match on the first non-null item found; null items are skipped.
    ___IsNullNot(_objectName, _object, True)
    ___IsNullNot("_objectArray", _objectArray, True)
    _return = False
    For Each _objectArrayItem In _objectArray
      If ___IsNullNot("_objectArrayItem", _objectArrayItem, False) Then
        ' IndexOf with a String argument uses culture-sensitive comparison. An empty item is
        ' always found (IndexOf returns 0), so including "" in the array makes the result True.
        If _object.IndexOf(_objectArrayItem) <> -1 Then
          _return = True
          Exit For
        End If
      End If
    Next _objectArrayItem
    If _return = False And _throwException = True Then
      Throw New IsInNotException(_objectName, _object, _objectArray)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' This method returns True only if NONE of the array items is found in 
  ''' the object (EQUALS TO LOGIC "AND").
  ''' </summary>
  Friend Shared Function ___IsInNot(ByVal _objectName As String, ByVal _object As String, ByVal _objectArray() As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean
    Dim _objectArrayItem As String

    ___IsNullNot(_objectName, _object, True)
    ___IsNullNot("_objectArray", _objectArray, True)
    'IF NOT FOUND ANY ARRAY ITEM IN OBJECT, RETURN TRUE.
    _return = True
    For Each _objectArrayItem In _objectArray
      ' Null items are ignored, but an empty-string item counts as found and forces False.
      If ___IsNullNot("_objectArrayItem", _objectArrayItem, False) Then
        If _object.IndexOf(_objectArrayItem) <> -1 Then
          _return = False
          Exit For
        End If
      End If
    Next _objectArrayItem
    If _return = False And _throwException = True Then
      Throw New IsInException(_objectName, _object, _objectArray)
    End If
    Return _return
  End Function
#End Region
#Region ">IsFolderExistent"
  ''' <summary>
  ''' An absolute path of the folder.
  ''' </summary>
  Friend Shared Function ___IsFolderExistent(ByVal _objectName As String, ByVal _object As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ' Both guards throw regardless of _throwException, so a null path or one with invalid
    ' characters never yields a plain False.
    ___IsNullNot(_objectName, _object, True)
    ___IsPathValid(_objectName, _object, True)
    ' Directory.Exists returns False for a path that names a file rather than a folder.
    _return = IO.Directory.Exists(_object)
    If (_return = False And _throwException = True) Then
      Throw New IsFolderExistentNotException(_objectName, _object)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' An absolute path of the folder.
  ''' </summary>
  Friend Shared Function ___IsFolderExistentNot(ByVal _objectName As String, ByVal _object As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    ___IsPathValid(_objectName, _object, True)
    ' Same guards as ___IsFolderExistent; True means no folder exists at that path, which includes
    ' the case where a file exists there.
    _return = IO.Directory.Exists(_object) = False
    If (_return = False And _throwException = True) Then
      Throw New IsFolderExistentException(_objectName, _object)
    End If
    Return _return
  End Function
#End Region
#Region ">IsFileExistent"
  ''' <summary>
  ''' An absolute path to the file.
  ''' </summary>
  Friend Shared Function ___IsFileExistent(ByVal _objectName As String, ByVal _object As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    ___IsPathValid(_objectName, _object, True)
    ' File.Exists returns False for a path that names a folder, so a folder path fails this check.
    _return = IO.File.Exists(_object)
    If (_return = False And _throwException = True) Then
      Throw New IsFileExistentNotException(_objectName, _object)
    End If
    Return _return
  End Function

  ''' <summary>
  '''   An absolute path to the file.
  ''' </summary>
  Friend Shared Function ___IsFileExistentNot(ByVal _objectName As String, ByVal _object As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    ___IsPathValid(_objectName, _object, True)
    ' True when no file exists there, even if a folder of that name does.
    _return = IO.File.Exists(_object) = False
    If (_return = False And _throwException = True) Then
      Throw New IsFileExistentException(_objectName, _object)
    End If
    Return _return
  End Function
#End Region
#Region ">IsInRegularExpression"
  ''' <summary>
  ''' Regex.IsMatch is unanchored, so "abc" matches the pattern "b". A malformed pattern throws from
  ''' the Regex library even when _throwException is False.
  ''' </summary>
  Friend Shared Function ___IsInRegularExpression(ByVal _objectName As String, ByVal _object As String, ByVal _objectRegularExpression As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    ___IsNullNot("_objectRegularExpression", _objectRegularExpression, True)
    _return = Text.RegularExpressions.Regex.IsMatch(_object, _objectRegularExpression)
    If (_return = False And _throwException = True) Then
      Throw New IsInRegularExpressionNotException(_objectName, _object, _objectRegularExpression)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsInRegularExpressionNot(ByVal _objectName As String, ByVal _object As String, ByVal _objectRegularExpression As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    ___IsNullNot("_objectRegularExpression", _objectRegularExpression, True)
    _return = Text.RegularExpressions.Regex.IsMatch(_object, _objectRegularExpression) = False
    If (_return = False And _throwException = True) Then
      Throw New IsInRegularExpressionException(_objectName, _object, _objectRegularExpression)
    End If
    Return _return
  End Function
#End Region
#Region ">IsDisposed"
  ''' <summary>
  ''' The caller passes its own disposed flag; this only turns it into a return value or
  ''' IsDisposedNotException.
  ''' </summary>
  Friend Shared Function ___IsDisposed(ByVal _objectName As String, ByVal _object As Boolean, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = _object
    If (_return = False And _throwException = True) Then
      Throw New IsDisposedNotException(_objectName)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' Usually called with a disposed flag to guard members that must not run after disposal; True
  ''' flag throws IsDisposedException when requested.
  ''' </summary>
  Friend Shared Function ___IsDisposedNot(ByVal _objectName As String, ByVal _object As Boolean, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = _object = False
    If (_return = False And _throwException = True) Then
      Throw New IsDisposedException(_objectName)
    End If
    Return _return
  End Function
#End Region
#Region ">IsInitialized"
  ''' <summary>
  ''' Like the disposed checks, the state flag comes from the caller.
  ''' </summary>
  Friend Shared Function ___IsInitialized(ByVal _objectName As String, ByVal _object As Boolean, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = _object
    If (_return = False And _throwException = True) Then
      Throw New IsInitializedNotException(_objectName)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsInitializedNot(ByVal _objectName As String, ByVal _object As Boolean, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = _object = False
    If (_return = False And _throwException = True) Then
      Throw New IsInitializedException(_objectName)
    End If
    Return _return
  End Function
#End Region
#Region ">XmlReader"
  ''' <summary>
  ''' Shared reader factory for the schema checks. The stream stays owned by the caller, who
  ''' disposes it after the read.
  ''' </summary>
  Private Shared Function __CreateXmlReader(ByVal _stream As IO.Stream) As XmlReader
    Dim _readerSettings As New XmlReaderSettings

    ' DTDs are parsed instead of rejected, but with no resolver set, no external DTD or entity is
    ' fetched.
    _readerSettings.DtdProcessing = DtdProcessing.Parse
    _readerSettings.XmlResolver = Nothing
    Return XmlReader.Create(_stream, _readerSettings)
  End Function
#End Region
#Region ">IsXmlWellFormed"
  ''' <summary>
  ''' Returns True if the bytes load as an XmlDocument. An empty or null array throws first, through
  ''' ___IsArrayEmptyNot, regardless of _throwException.
  ''' </summary>
  Friend Shared Function ___IsXmlWellFormed(ByVal _objectName As String, ByVal _object As Byte(), ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean
    Dim _objectXmlStream As IO.MemoryStream
    Dim _xmlDocument As XmlDocument

    ___IsArrayEmptyNot("_object", _object, True)
    _return = False
    _objectXmlStream = New IO.MemoryStream(_object)
    _xmlDocument = New XmlDocument
    ' With no resolver the document does not fetch external resources while loading.
    _xmlDocument.XmlResolver = Nothing
    Try
      _xmlDocument.Load(_objectXmlStream)
      ' Reached only when Load completes; any load failure leaves _return False.
      _return = True
    Catch
    End Try
    ' Disposed after the Try so the stream is released whether or not loading failed.
    _objectXmlStream.Dispose()
    If (_return = False And _throwException = True) Then
      Throw New IsXmlWellFormedNotException(_objectName, _object)
    End If
    Return _return
  End Function

  Friend Shared Function ___IsXmlWellFormedNot(ByVal _objectName As String, ByVal _object As Byte(), ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean
    Dim _objectXmlStream As IO.MemoryStream
    Dim _xmlDocument As XmlDocument

    ___IsArrayEmptyNot("_object", _object, True)
    ' Starts True and becomes False only when the load succeeds, mirroring ___IsXmlWellFormed.
    _return = True
    _objectXmlStream = New IO.MemoryStream(_object)
    _xmlDocument = New XmlDocument
    _xmlDocument.XmlResolver = Nothing
    Try
      _xmlDocument.Load(_objectXmlStream)
      _return = False
    Catch
    End Try
    _objectXmlStream.Dispose()
    If (_return = False And _throwException = True) Then
      Throw New IsXmlWellFormedException(_objectName, _object)
    End If
    Return _return
  End Function
#End Region
#Region ">IsXmlSchemaValid"
  ''' <summary>
  ''' This error flag is kept per thread and shared by every call of ___IsXmlSchemaValid on that
  ''' thread, and each call resets it before reading.
  ''' </summary>
  <ThreadStatic()> Private Shared __IsXmlSchemaValidEventErrorOccurred As Boolean = False
  ''' <summary>
  ''' Only Error severity sets the flag, so schema warnings do not make a schema invalid.
  ''' </summary>
  Private Shared Sub __IsXmlSchemaValidEvent(ByVal _object As Object, ByVal _arguments As ValidationEventArgs)
    If _arguments.Severity = XmlSeverityType.Error Then
      __IsXmlSchemaValidEventErrorOccurred = True
    End If
  End Sub

  ''' <summary>
  ''' Checks that the bytes form a readable XML Schema. The outcome is the state of the
  ''' thread-static flag after the read.
  ''' </summary>
  Friend Shared Function ___IsXmlSchemaValid(ByVal _objectName As String, ByVal _object As Byte(), ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean
    Dim _objectXmlSchemaStream As IO.MemoryStream

    ___IsArrayEmptyNot("_object", _object, True)
    ' Reset before each read because the flag persists on the thread between calls.
    __IsXmlSchemaValidEventErrorOccurred = False
    _objectXmlSchemaStream = New IO.MemoryStream(_object)
    Try
      ' Schema errors are reported through the handler. Input that is not well-formed throws
      ' instead, and the Catch below treats that as an error too.
      XmlSchema.Read(__CreateXmlReader(_objectXmlSchemaStream), AddressOf __IsXmlSchemaValidEvent)
    Catch
      __IsXmlSchemaValidEventErrorOccurred = True
    End Try
    _objectXmlSchemaStream.Dispose()
    ' For example, one Error-severity event during the read makes _return False.
    _return = __IsXmlSchemaValidEventErrorOccurred = False
    If (_return = False And _throwException = True) Then
      Throw New IsXmlSchemaValidNotException(_objectName, _object)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' Kept separate from the positive variant's flag so the two checks do not share state.
  ''' </summary>
  <ThreadStatic()> Private Shared __IsXmlSchemaValidNotEventErrorOccurred As Boolean = False
  Private Shared Sub __IsXmlSchemaValidNotEvent(ByVal _object As Object, ByVal _arguments As ValidationEventArgs)
    If _arguments.Severity = XmlSeverityType.Error Then
      __IsXmlSchemaValidNotEventErrorOccurred = True
    End If
  End Sub

  Friend Shared Function ___IsXmlSchemaValidNot(ByVal _objectName As String, ByVal _object As Byte(), ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean
    Dim _objectXmlSchemaStream As IO.MemoryStream

    ___IsArrayEmptyNot("_object", _object, True)
    __IsXmlSchemaValidNotEventErrorOccurred = False
    _objectXmlSchemaStream = New IO.MemoryStream(_object)
    Try
      XmlSchema.Read(__CreateXmlReader(_objectXmlSchemaStream), AddressOf __IsXmlSchemaValidNotEvent)
    Catch
      __IsXmlSchemaValidNotEventErrorOccurred = True
    End Try
    _objectXmlSchemaStream.Dispose()
    ' Inverted sense: True means the read raised an error or an exception, i.e. the schema is not
    ' valid.
    _return = __IsXmlSchemaValidNotEventErrorOccurred
    If (_return = False And _throwException = True) Then
      Throw New IsXmlSchemaValidException(_objectName, _object)
    End If
    Return _return
  End Function
#End Region
#Region ">IsXmlValid"
  ''' <summary>
  ''' Per-thread error flag for ___IsXmlValid; it is reset right before each validation.
  ''' </summary>
  <ThreadStatic()> Private Shared __IsXmlValidEventErrorOccurred As Boolean = False
  Private Shared Sub __IsXmlValidEvent(ByVal _object As Object, ByVal _arguments As ValidationEventArgs)
    If _arguments.Severity = XmlSeverityType.Error Then
      __IsXmlValidEventErrorOccurred = True
    End If
  End Sub

  ''' <summary>
  ''' Both inputs are checked with throwing on, so malformed XML or an invalid schema throws their
  ''' own exceptions instead of returning False here.
  ''' </summary>
  Friend Shared Function ___IsXmlValid(ByVal _objectName As String, ByVal _objectXml As Byte(), ByVal _objectXmlSchema As Byte(), ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean
    Dim _objectXmlStream As IO.MemoryStream
    Dim _xmlDocument As XmlDocument
    Dim _xmlSchema As XmlSchema

    ___IsXmlWellFormed("_objectXml", _objectXml, True)
    ___IsXmlSchemaValid("_objectXmlSchema", _objectXmlSchema, True)
    _objectXmlStream = New IO.MemoryStream(_objectXml)
    _xmlDocument = New XmlDocument
    _xmlDocument.XmlResolver = Nothing
    ' This load repeats the well-formedness check's work, but that check discards its document, so
    ' loading again is needed.
    _xmlDocument.Load(_objectXmlStream)
    _objectXmlStream.Dispose()
    _objectXmlStream = New IO.MemoryStream(_objectXmlSchema)
    ' No handler is passed here; the schema already passed ___IsXmlSchemaValid just above.
    _xmlSchema = XmlSchema.Read(__CreateXmlReader(_objectXmlStream), Nothing)
    _objectXmlStream.Dispose()
    ' Reset only now, so that nothing from the preparation steps can affect the flag.
    __IsXmlValidEventErrorOccurred = False
    _xmlDocument.Schemas.Add(_xmlSchema)
    ' Validate reports each schema violation to the handler, which records only Error severity.
    _xmlDocument.Validate(AddressOf __IsXmlValidEvent)
    ' For example, an element missing from the schema raises an error event, giving False.
    _return = __IsXmlValidEventErrorOccurred = False
    If (_return = False And _throwException = True) Then
      Throw New IsXmlValidNotException(_objectName, _objectXml, _objectXmlSchema)
    End If
    Return _return
  End Function

  <ThreadStatic()> Private Shared __IsXmlValidNotEventErrorOccurred As Boolean = False
  Private Shared Sub __IsXmlValidNotEvent(ByVal _object As Object, ByVal _arguments As ValidationEventArgs)
    If _arguments.Severity = XmlSeverityType.Error Then
      __IsXmlValidNotEventErrorOccurred = True
    End If
  End Sub

  ''' <summary>
  ''' Same preparation as ___IsXmlValid, with its own flag and handler.
  ''' </summary>
  Friend Shared Function ___IsXmlValidNot(ByVal _objectName As String, ByVal _objectXml As Byte(), ByVal _objectXmlSchema As Byte(), ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean
    Dim _objectXmlStream As IO.MemoryStream
    Dim _xmlDocument As XmlDocument
    Dim _xmlSchema As XmlSchema

    ___IsXmlWellFormed("_objectXml", _objectXml, True)
    ___IsXmlSchemaValid("_objectXmlSchema", _objectXmlSchema, True)
    _objectXmlStream = New IO.MemoryStream(_objectXml)
    _xmlDocument = New XmlDocument
    _xmlDocument.XmlResolver = Nothing
    _xmlDocument.Load(_objectXmlStream)
    _objectXmlStream.Dispose()
    _objectXmlStream = New IO.MemoryStream(_objectXmlSchema)
    _xmlSchema = XmlSchema.Read(__CreateXmlReader(_objectXmlStream), Nothing)
    _objectXmlStream.Dispose()
    __IsXmlValidNotEventErrorOccurred = False
    _xmlDocument.Schemas.Add(_xmlSchema)
    _xmlDocument.Validate(AddressOf __IsXmlValidNotEvent)
    ' True means validation reported at least one error, i.e. the XML does not conform.
    _return = __IsXmlValidNotEventErrorOccurred
    If (_return = False And _throwException = True) Then
      Throw New IsXmlValidException(_objectName, _objectXml, _objectXmlSchema)
    End If
    Return _return
  End Function
#End Region
#Region ">IsArrayEmpty"
  ''' <summary>
  ''' Length counts elements across all dimensions, so a 0-by-5 two-dimensional array is empty.
  ''' </summary>
  Friend Shared Function ___IsArrayEmpty(ByVal _objectName As String, ByVal _object As Array, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    _return = _object.Length = 0
    If (_return = False And _throwException = True) Then
      Throw New IsArrayEmptyNotException(_objectName, _object)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' Used as the first guard of the XML checks, so an empty byte array throws IsArrayEmptyException
  ''' there.
  ''' </summary>
  Friend Shared Function ___IsArrayEmptyNot(ByVal _objectName As String, ByVal _object As Array, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    ___IsNullNot(_objectName, _object, True)
    _return = _object.Length <> 0
    If (_return = False And _throwException = True) Then
      Throw New IsArrayEmptyException(_objectName)
    End If
    Return _return
  End Function
#End Region
End Class
