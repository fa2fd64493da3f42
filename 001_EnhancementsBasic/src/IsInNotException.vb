' Exception that carries a string with either one character or a string array it was checked
' against. Two ___Throw overloads pick between two private constructors. Each sets Object and only
' one of ObjectCharacter or ObjectArray, leaving the other at its default. The object's name is
' kept by AssertException, and both overloads throw immediately.
Imports System

<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsInNotException
    Inherits AssertException

      ''' <summary>
      ''' The checked string; Nothing until a constructor assigns it.
      ''' </summary>
      Private __Object As String = Nothing
      ''' <summary>
      ''' Space by default; keeps that value whenever the array form is used, so a space here is
      ''' ambiguous on its own.
      ''' </summary>
      Private __ObjectCharacter As Char = " "c
      ''' <summary>
      ''' Zero-length String array by default, so a character-form throw leaves it empty, not
      ''' Nothing.
      ''' </summary>
      Private __ObjectArray As String() = DirectCast(System.Array.CreateInstance(GetType(String), 0), String())

#Region " Constructors "

      #Region " Singleton "

      ''' <summary>
      ''' Used by the character overload; ObjectArray keeps its empty default.
      ''' </summary>
      Private Sub New(ByVal _objectName As String, _
                      ByVal _object As String, _
                      ByVal _objectCharacter As Char)
         MyBase.New(_objectName)
         Me.Object = _object
         Me.ObjectCharacter = _objectCharacter
      End Sub

      ''' <summary>
      ''' Used by the array overload; ObjectCharacter stays a space, and the array reference is kept
      ''' as given, so later changes to that array show through.
      ''' </summary>
      Private Sub New(ByVal _objectName As String, _
                      ByVal _object As String, _
                      ByVal _objectArray As String())
         MyBase.New(_objectName)
         Me.Object = _object
         Me.ObjectArray = _objectArray
      End Sub

      #End Region
      #Region " Throw "

      Friend Shared Sub ___Throw(ByVal _objectName As String, _
                                 ByVal _object As String, _
                                 ByVal _objectCharacter As Char)
         Dim _returnValue As New IsInNotException( _
                                                   _objectName, _
                                                   _object, _
                                                   _objectCharacter _
                                                   )
         Throw _returnValue
      End Sub

      ''' <summary>
      ''' Picked by overload resolution when a String() is passed instead of a Char.
      ''' </summary>
      Friend Shared Sub ___Throw(ByVal _objectName As String, _
                                 ByVal _object As String, _
                                 ByVal _objectArray As String())
         Dim _returnValue As New IsInNotException( _
                                                   _objectName, _
                                                   _object, _
                                                   _objectArray _
                                                   )
         Throw _returnValue
      End Sub
      #End Region

#End Region

#Region " Public Properties "

      Public Property [Object]() As String
         Get
            Return __Object
         End Get
         Private Set(ByVal value As String)
            __Object = value
         End Set
      End Property

      Public Property ObjectCharacter() As Char
         Get
            Return __ObjectCharacter
         End Get
         Private Set(ByVal value As Char)
            __ObjectCharacter = value
         End Set
      End Property
      Public Property ObjectArray() As String()
         Get
            Return __ObjectArray
         End Get
         Private Set(ByVal value As String())
            __ObjectArray = value
         End Set
      End Property

#End Region

End Class
