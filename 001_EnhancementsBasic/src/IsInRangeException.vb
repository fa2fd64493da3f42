' Exception that carries a value and the minimum and maximum it was compared with. The value's
' name is held by AssertException. All three are typed Object, so integers, dates or other types
' can be reported without separate classes. Only ___Throw can construct it, and it throws at once.
Imports System

<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsInRangeException
    Inherits AssertException

      ''' <summary>
      ''' The boxed Integer 0 default is always overwritten, because the only constructor assigns
      ''' all three fields.
      ''' </summary>
      Private __Object As Object = 0
      ''' <summary>
      ''' Lower bound as passed; it is not checked against the maximum here.
      ''' </summary>
      Private __ObjectMinimum As Object = 0
      ''' <summary>
      ''' Upper bound as passed; value types arrive boxed, like the other two fields.
      ''' </summary>
      Private __ObjectMaximum As Object = 0

#Region " Constructors "

      #Region " Singleton "

      Private Sub New(ByVal _objectName As String, _
                      ByVal _object As Object, _
                      ByVal _objectMinimum As Object, _
                      ByVal _objectMaximum As Object)
         MyBase.New(_objectName)
         Me.Object = _object
         Me.ObjectMinimum = _objectMinimum
         Me.ObjectMaximum = _objectMaximum
      End Sub

      #End Region
      #Region " Throw "

      Friend Shared Sub ___Throw(ByVal _objectName As String, _
                                 ByVal _object As Object, _
                                 ByVal _objectMinimum As Object, _
                                 ByVal _objectMaximum As Object)
         Dim _returnValue As New IsInRangeException( _
                                                     _objectName, _
                                                     _object, _
                                                     _objectMinimum, _
                                                     _objectMaximum _
                                                     )
         Throw _returnValue
      End Sub

      #End Region

#End Region

#Region " Public Properties "

      Public Property [Object]() As Object
         Get
            Return __Object
         End Get
         Private Set(ByVal value As Object)
            __Object = value
         End Set
      End Property
      ''' <summary>
      ''' The private setter means the bounds can only be read once the exception exists.
      ''' </summary>
      Public Property ObjectMinimum() As Object
         Get
            Return __ObjectMinimum
         End Get
         Private Set(ByVal value As Object)
            __ObjectMinimum = value
         End Set
      End Property
      Public Property ObjectMaximum() As Object
         Get
            Return __ObjectMaximum
         End Get
         Private Set(ByVal value As Object)
            __ObjectMaximum = value
         End Set
      End Property

#End Region

End Class
