' Exception for a string checked against either one expression string or an array of them. Each
' ___Throw overload builds through its own private constructor and throws at once. Each
' constructor fills Object and one of ObjectRegularExpression or ObjectRegularExpressionArray. The
' field left out keeps its default, Nothing for the single string and an empty array for the
' array. The object's name is kept by AssertException.
Imports System

<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsInRegularExpressionException
    Inherits AssertException

      ''' <summary>
      ''' The checked string; Nothing until a constructor sets it.
      ''' </summary>
      Private __Object As String = Nothing
      ''' <summary>
      ''' Stays Nothing whenever the array overload is used, so Nothing here points to the array
      ''' form.
      ''' </summary>
      Private __ObjectRegularExpression As String = Nothing
      ''' <summary>
      ''' Starts as a zero-length String array, so after the single-string overload it is empty
      ''' rather than Nothing.
      ''' </summary>
      Private __ObjectRegularExpressionArray As String() = DirectCast(System.Array.CreateInstance(GetType(String), 0), String())

#Region " Constructors "

      #Region " Singleton "

      ''' <summary>
      ''' Single-string form; the array field keeps its empty default.
      ''' </summary>
      Private Sub New(ByVal _objectName As String, _
                      ByVal _object As String, _
                      ByVal _objectRegularExpression As String)
         MyBase.New(_objectName)
         Me.Object = _object
         Me.ObjectRegularExpression = _objectRegularExpression
      End Sub

      ''' <summary>
      ''' Array form; ObjectRegularExpression stays Nothing, and the array reference is stored as
      ''' passed, Nothing included.
      ''' </summary>
      Private Sub New(ByVal _objectName As String, _
                       ByVal _object As String, _
                       ByVal _objectRegularExpressionArray As String())
         MyBase.New(_objectName)
         Me.Object = _object
         Me.ObjectRegularExpressionArray = _objectRegularExpressionArray
      End Sub

      #End Region
      #Region " Throw "

      Friend Shared Sub ___Throw(ByVal _objectName As String, _
                                 ByVal _object As String, _
                                 ByVal _objectRegularExpression As String)
         Dim _returnValue As New IsInRegularExpressionException( _
                                                                 _objectName, _
                                                                 _object, _
                                                                 _objectRegularExpression _
                                                                 )
         Throw _returnValue
      End Sub

        ''' <summary>
        ''' Chosen by overload resolution when a String() is passed instead of a String.
        ''' </summary>
        Friend Shared Sub ___Throw(ByVal _objectName As String, _
                                   ByVal _object As String, _
                                   ByVal _objectRegularExpressionArray As String())
         Dim _returnValue As New IsInRegularExpressionException( _
                                                                 _objectName, _
                                                                 _object, _
                                                                 _objectRegularExpressionArray _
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

      Public Property ObjectRegularExpression() As String
         Get
            Return __ObjectRegularExpression
         End Get
         Private Set(ByVal value As String)
            __ObjectRegularExpression = value
         End Set
      End Property
      Public Property ObjectRegularExpressionArray() As String()
         Get
            Return __ObjectRegularExpressionArray
         End Get
         Private Set(ByVal value As String())
            __ObjectRegularExpressionArray = value
         End Set
      End Property

#End Region

End Class
