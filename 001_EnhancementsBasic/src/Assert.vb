Imports System.Collections

''' <summary>
''' Checks used throughout the library. Every check follows one pattern: the result says whether
''' the named condition holds. An exception is thrown only when it does not hold and
''' _throwException is True, and the exception is named after the state actually found (a failed
''' IsNullNot throws IsNullException). The value comes first, its name second.
''' </summary>
<Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class Assert

  ''' <summary>
  ''' All members are Shared; the private constructor keeps the class from being instantiated.
  ''' </summary>
  Private Sub New()
  End Sub


#Region ">IsNull"
  Public Shared Function IsNull(ByVal _object As Object, ByVal _objectName As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = (_object Is Nothing)
    If (_return = False And _throwException = True) Then
      IsNullNotException.___Throw(_objectName, _object)
    End If
    Return _return
  End Function

  Public Shared Function IsNullNot(ByVal _object As Object, ByVal _objectName As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = Not (_object Is Nothing)
    If (_return = False And _throwException = True) Then
      IsNullException.___Throw(_objectName)
    End If
    Return _return
  End Function
#End Region
#Region ">IsEmpty"
  ''' <summary>
  ''' A null string always throws IsNullException, even when _throwException is False. Only a
  ''' zero-length string counts as empty; " " is not empty.
  ''' </summary>
  Public Shared Function IsEmptyNot(ByVal _object As String, ByVal _objectName As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    _return = _object.Length <> 0
    If (_return = False And _throwException = True) Then
      IsEmptyException.___Throw(_objectName)
    End If
    Return _return
  End Function
#End Region
#Region ">IsUnicodeWhiteSpace"
  Public Shared Function IsUnicodeWhiteSpace(ByVal _object As Char, ByVal _objectName As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = Char.IsWhiteSpace(_object)
    If (_return = False And _throwException = True) Then
      IsUnicodeWhiteSpaceNotException.___Throw(_objectName, _object)
    End If
    Return _return
  End Function
#End Region
#Region ">IsOfType"
  ''' <summary>
  ''' Only an exact match passes: an instance of a derived class never matches its base type.
  ''' Null arguments throw IsNullException whatever _throwException says.
  ''' </summary>
  Public Shared Function IsOfType(ByVal _object As Object, ByVal _objectName As String, ByVal _objectType As Type, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, "_object", True)
    IsNullNot(_objectType, "_objectType", True)
    _return = _object.GetType Is _objectType
    If (_return = False And _throwException = True) Then
      IsOfTypeNotException.___Throw(_objectName, _object, _objectType)
    End If
    Return _return
  End Function

  Public Shared Function IsOfTypeNot(ByVal _object As Object, ByVal _objectName As String, ByVal _objectType As Type, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, "_object", True)
    IsNullNot(_objectType, "_objectType", True)
    _return = _object.GetType IsNot _objectType
    If (_return = False And _throwException = True) Then
      IsOfTypeException.___Throw(_objectName, _object, _objectType)
    End If
    Return _return
  End Function
#End Region
#Region ">IsDerivedOf"
  ''' <summary>
  ''' True when _object is a strict subclass of _baseType; a type is not derived of itself.
  ''' </summary>
  Public Shared Function IsDerivedOf(ByVal _object As Type, ByVal _objectName As String, ByVal _baseType As Type, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    IsNullNot(_baseType, "_baseType", True)
    _return = _object.IsSubclassOf(_baseType)
    If (_return = False And _throwException = True) Then
      IsDerivedOfNotException.___Throw(_objectName, _object, _baseType)
    End If
    Return _return
  End Function

  Public Shared Function IsDerivedOfNot(ByVal _object As Type, ByVal _objectName As String, ByVal _baseType As Type, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    IsNullNot(_baseType, "_baseType", True)
    _return = _object.IsSubclassOf(_baseType) = False
    If (_return = False And _throwException = True) Then
      IsDerivedOfException.___Throw(_objectName, _object, _baseType)
    End If
    Return _return
  End Function
#End Region
#Region ">IsInRange"
  ''' <summary>
  ''' Both bounds are inclusive, so 5 is in 1..5. If the minimum exceeds the maximum, no value is
  ''' in range. One overload per value type, so Option Strict On callers need no conversion.
  ''' </summary>
  Public Shared Function IsInRange(ByVal _object As Integer, ByVal _objectName As String, ByVal _objectMinimum As Integer, ByVal _objectMaximum As Integer, ByVal _throwException As Boolean) As Boolean
    Return __IsInRange(_object >= _objectMinimum And _object <= _objectMaximum, _object, _objectName, _objectMinimum, _objectMaximum, _throwException)
  End Function

  Public Shared Function IsInRange(ByVal _object As Long, ByVal _objectName As String, ByVal _objectMinimum As Long, ByVal _objectMaximum As Long, ByVal _throwException As Boolean) As Boolean
    Return __IsInRange(_object >= _objectMinimum And _object <= _objectMaximum, _object, _objectName, _objectMinimum, _objectMaximum, _throwException)
  End Function

  Public Shared Function IsInRange(ByVal _object As Short, ByVal _objectName As String, ByVal _objectMinimum As Short, ByVal _objectMaximum As Short, ByVal _throwException As Boolean) As Boolean
    Return __IsInRange(_object >= _objectMinimum And _object <= _objectMaximum, _object, _objectName, _objectMinimum, _objectMaximum, _throwException)
  End Function

  Public Shared Function IsInRange(ByVal _object As Byte, ByVal _objectName As String, ByVal _objectMinimum As Byte, ByVal _objectMaximum As Byte, ByVal _throwException As Boolean) As Boolean
    Return __IsInRange(_object >= _objectMinimum And _object <= _objectMaximum, _object, _objectName, _objectMinimum, _objectMaximum, _throwException)
  End Function

  Public Shared Function IsInRange(ByVal _object As Decimal, ByVal _objectName As String, ByVal _objectMinimum As Decimal, ByVal _objectMaximum As Decimal, ByVal _throwException As Boolean) As Boolean
    Return __IsInRange(_object >= _objectMinimum And _object <= _objectMaximum, _object, _objectName, _objectMinimum, _objectMaximum, _throwException)
  End Function

  Public Shared Function IsInRange(ByVal _object As Date, ByVal _objectName As String, ByVal _objectMinimum As Date, ByVal _objectMaximum As Date, ByVal _throwException As Boolean) As Boolean
    Return __IsInRange(_object >= _objectMinimum And _object <= _objectMaximum, _object, _objectName, _objectMinimum, _objectMaximum, _throwException)
  End Function

  Private Shared Function __IsInRange(ByVal _return As Boolean, ByVal _object As Object, ByVal _objectName As String, ByVal _objectMinimum As Object, ByVal _objectMaximum As Object, ByVal _throwException As Boolean) As Boolean
    If (_return = False And _throwException = True) Then
      IsInRangeNotException.___Throw(_objectName, _object, _objectMinimum, _objectMaximum)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' With the minimum above the maximum, every value passes this check.
  ''' </summary>
  Public Shared Function IsInRangeNot(ByVal _object As Integer, ByVal _objectName As String, ByVal _objectMinimum As Integer, ByVal _objectMaximum As Integer, ByVal _throwException As Boolean) As Boolean
    Return __IsInRangeNot((_object >= _objectMinimum And _object <= _objectMaximum) = False, _object, _objectName, _objectMinimum, _objectMaximum, _throwException)
  End Function

  Public Shared Function IsInRangeNot(ByVal _object As Long, ByVal _objectName As String, ByVal _objectMinimum As Long, ByVal _objectMaximum As Long, ByVal _throwException As Boolean) As Boolean
    Return __IsInRangeNot((_object >= _objectMinimum And _object <= _objectMaximum) = False, _object, _objectName, _objectMinimum, _objectMaximum, _throwException)
  End Function

  Public Shared Function IsInRangeNot(ByVal _object As Decimal, ByVal _objectName As String, ByVal _objectMinimum As Decimal, ByVal _objectMaximum As Decimal, ByVal _throwException As Boolean) As Boolean
    Return __IsInRangeNot((_object >= _objectMinimum And _object <= _objectMaximum) = False, _object, _objectName, _objectMinimum, _objectMaximum, _throwException)
  End Function

  Private Shared Function __IsInRangeNot(ByVal _return As Boolean, ByVal _object As Object, ByVal _objectName As String, ByVal _objectMinimum As Object, ByVal _objectMaximum As Object, ByVal _throwException As Boolean) As Boolean
    If (_return = False And _throwException = True) Then
      IsInRangeException.___Throw(_objectName, _object, _objectMinimum, _objectMaximum)
    End If
    Return _return
  End Function
#End Region
#Region ">Is"
  ''' <summary>
  ''' This tests identity, not equality: two distinct strings with the same text fail, while a
  ''' Type compares as the same instance for the same type. Nulls throw IsNullException.
  ''' </summary>
  Public Shared Function [Is](ByVal _object As Object, ByVal _objectName As String, _
    ByVal _object2 As Object, ByVal _object2Name As String, _
    ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    IsNullNot(_object2, _object2Name, True)
    _return = Object.ReferenceEquals(_object, _object2)
    If (_return = False And _throwException = True) Then
      IsNotException.___Throw(_objectName, _object, _object2Name, _object2)
    End If
    Return _return
  End Function

  Public Shared Function [IsNot](ByVal _object As Object, ByVal _objectName As String, _
    ByVal _object2 As Object, ByVal _object2Name As String, _
    ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    IsNullNot(_object2, _object2Name, True)
    _return = Object.ReferenceEquals(_object, _object2) = False
    If (_return = False And _throwException = True) Then
      IsException.___Throw(_objectName, _object, _object2Name, _object2)
    End If
    Return _return
  End Function
#End Region
#Region ">IsTrue"
  Public Shared Function IsTrue(ByVal _object As Boolean, ByVal _objectName As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = _object
    If (_return = False And _throwException = True) Then
      IsTrueNotException.___Throw(_objectName)
    End If
    Return _return
  End Function

  Public Shared Function IsTrueNot(ByVal _object As Boolean, ByVal _objectName As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    _return = _object = False
    If (_return = False And _throwException = True) Then
      IsTrueException.___Throw(_objectName)
    End If
    Return _return
  End Function
#End Region
#Region ">IsIn"
  ''' <summary>
  ''' True when _object equals one of the array items, compared ordinally, so case matters ("M"
  ''' is not "m"). Null items are skipped.
  ''' </summary>
  Public Shared Function IsIn(ByVal _object As String, ByVal _objectName As String, ByVal _objectArray() As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    IsNullNot(_objectArray, "_objectArray", True)
    _return = Array.IndexOf(_objectArray, _object) <> -1
    If (_return = False And _throwException = True) Then
      IsInNotException.___Throw(_objectName, _object, _objectArray)
    End If
    Return _return
  End Function
#End Region
#Region ">IsInRegularExpression"
  ''' <summary>
  ''' IsMatch succeeds on a match anywhere in the text unless the pattern is anchored. A malformed
  ''' pattern throws ArgumentException regardless of _throwException.
  ''' </summary>
  Public Shared Function IsInRegularExpression(ByVal _object As String, ByVal _objectName As String, ByVal _objectRegularExpression As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    IsNullNot(_objectRegularExpression, "_objectRegularExpression", True)
    _return = Text.RegularExpressions.Regex.IsMatch(_object, _objectRegularExpression)
    If (_return = False And _throwException = True) Then
      IsInRegularExpressionNotException.___Throw(_objectName, _object, _objectRegularExpression)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' True when ANY of the patterns matches (logic "OR"). Null patterns are skipped, so an empty
  ''' or all-null array fails every text.
  ''' </summary>
  Public Shared Function IsInRegularExpression(ByVal _object As String, ByVal _objectName As String, ByVal _objectRegularExpressionArray() As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    IsNullNot(_objectRegularExpressionArray, "_objectRegularExpressionArray", True)
    _return = False
    For Each _objectRegularExpression As String In _objectRegularExpressionArray
      If IsNullNot(_objectRegularExpression, "_objectRegularExpression", False) AndAlso _
         Text.RegularExpressions.Regex.IsMatch(_object, _objectRegularExpression) Then
        _return = True
        Exit For
      End If
    Next _objectRegularExpression
    If (_return = False And _throwException = True) Then
      IsInRegularExpressionNotException.___Throw(_objectName, _object, _objectRegularExpressionArray)
    End If
    Return _return
  End Function
#End Region
#Region ">IsArrayEmpty"
  ''' <summary>
  ''' Length counts the elements across all dimensions. A null array throws IsNullException.
  ''' </summary>
  Public Shared Function IsArrayEmptyNot(ByVal _object As Array, ByVal _objectName As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    _return = _object.Length <> 0
    If (_return = False And _throwException = True) Then
      IsArrayEmptyException.___Throw(_objectName)
    End If
    Return _return
  End Function
#End Region
#Region ">IsList"
  ''' <summary>
  ''' A list is filled when no item is Nothing; an empty list is filled. A null list throws
  ''' IsNullException. Callers that also need items check the count themselves.
  ''' </summary>
  Public Shared Function IsListFilled(ByVal _object As IList, ByVal _objectName As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    _return = True
    For Each _objectItem As Object In _object
      If _objectItem Is Nothing Then
        _return = False
        Exit For
      End If
    Next _objectItem
    If (_return = False And _throwException = True) Then
      IsListFilledNotException.___Throw(_objectName, _object)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' Items are compared by Equals, through the list's own Contains.
  ''' </summary>
  Public Shared Function IsListContaining(ByVal _object As IList, ByVal _objectName As String, _
    ByVal _object2 As Object, ByVal _object2Name As String, _
    ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    _return = _object.Contains(_object2)
    If (_return = False And _throwException = True) Then
      IsListContainingNotException.___Throw(_objectName, _object, _object2Name, _object2)
    End If
    Return _return
  End Function

  Public Shared Function IsListContainingNot(ByVal _object As IList, ByVal _objectName As String, _
    ByVal _object2 As Object, ByVal _object2Name As String, _
    ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    _return = _object.Contains(_object2) = False
    If (_return = False And _throwException = True) Then
      IsListContainingException.___Throw(_objectName, _object, _object2Name, _object2)
    End If
    Return _return
  End Function

  ''' <summary>
  ''' True when no two items are equal by Object.Equals; every pair is compared once.
  ''' </summary>
  Public Shared Function IsListWithUniqueValues(ByVal _object As IList, ByVal _objectName As String, ByVal _throwException As Boolean) As Boolean
    Dim _return As Boolean

    IsNullNot(_object, _objectName, True)
    _return = True
    For _counter1 As Integer = 0 To _object.Count - 1
      For _counter2 As Integer = _counter1 + 1 To _object.Count - 1
        If Object.Equals(_object(_counter1), _object(_counter2)) Then
          _return = False
        End If
      Next _counter2
    Next _counter1
    If (_return = False And _throwException = True) Then
      IsListWithUniqueValuesNotException.___Throw(_objectName, _object)
    End If
    Return _return
  End Function
#End Region
End Class
