' Exception that records an object and the interface type it was checked against. The object's
' name is held by AssertException. ___Throw is the only way to build it, because the constructor
' is private, and it always throws.
Imports System

<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsImplementationOfNotException
    Inherits AssertException

      ''' <summary>
      ''' The object that was checked, typed Object, so any value can be stored; value types are
      ''' boxed.
      ''' </summary>
      Private __Object As Object = Nothing
      ''' <summary>
      ''' Interface type for the check; assigned once, in the same constructor call as Object.
      ''' </summary>
      Private __InterfaceType As System.Type = Nothing

#Region " Constructors "

      #Region " Singleton "

      Private Sub New(ByVal _objectName As String, _
                      ByVal _object As Object, _
                      ByVal _interfaceType As System.Type)
         MyBase.New(_objectName)
         Me.Object = _object
         Me.InterfaceType = _interfaceType
      End Sub

      #End Region
      #Region " Throw "

      Friend Shared Sub ___Throw(ByVal _objectName As String, _
                                 ByVal _object As Object, _
                                 ByVal _interfaceType As System.Type)
         Dim _returnValue As New IsImplementationOfNotException( _
                                                                 _objectName, _
                                                                 _object, _
                                                                 _interfaceType _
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
      ''' Read-only from outside; the private setter limits writes to the constructor.
      ''' </summary>
      Public Property InterfaceType() As System.Type
         Get
            Return __InterfaceType
         End Get
         Private Set(ByVal value As System.Type)
            __InterfaceType = value
         End Set
      End Property

#End Region

End Class
