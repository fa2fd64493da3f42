' Exception that reports two values compared as text. The first value's name goes to
' AssertException; its value is in Object, and the second value's name and text are in Object2Name
' and Object2. Only ___Throw can create it, and it throws immediately. The DebuggerStepThrough
' attribute makes the debugger step over this code.
Imports System

<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsEqualException
    Inherits AssertException

      ''' <summary>
      ''' Text of the first value; its name is kept only by the base class.
      ''' </summary>
      Private __Object As String = Nothing
      ''' <summary>
      ''' Name of the second value, kept here because the base receives just the first name.
      ''' </summary>
      Private __Object2Name As String = Nothing
      ''' <summary>
      ''' Text of the second value. All three fields start as Nothing and are set once by the only
      ''' constructor.
      ''' </summary>
      Private __Object2 As String = Nothing

#Region " Constructors "

      #Region " Singleton "

      Private Sub New(ByVal _objectName As String, _
                      ByVal _object As String, _
                      ByVal _object2Name As String, _
                      ByVal _object2 As String)
         MyBase.New(_objectName)
         Me.Object = _object
         Me.Object2Name = _object2Name
         Me.Object2 = _object2
      End Sub

      #End Region
      #Region " Throw "

      Friend Shared Sub ___Throw(ByVal _objectName As String, _
                                 ByVal _object As String, _
                                 ByVal _object2Name As String, _
                                 ByVal _object2 As String)
         Dim _returnValue As New IsEqualException( _
                                                   _objectName, _
                                                   _object, _
                                                   _object2Name, _
                                                   _object2 _
                                                   )
         Throw _returnValue
      End Sub

      #End Region

#End Region

#Region " Public Properties "

      ''' <summary>
      ''' The setter is private, so after construction the stored values can only be read.
      ''' </summary>
      Public Property [Object]() As String
         Get
            Return __Object
         End Get
         Private Set(ByVal value As String)
            __Object = value
         End Set
      End Property

      Public Property Object2Name() As String
         Get
            Return __Object2Name
         End Get
         Private Set(ByVal value As String)
            __Object2Name = value
         End Set
      End Property
      Public Property Object2() As String
         Get
            Return __Object2
         End Get
         Private Set(ByVal value As String)
            __Object2 = value
         End Set
      End Property

#End Region

End Class
