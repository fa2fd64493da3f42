' Exception reporting a list together with a second object and that object's name. The list's name
' goes to AssertException, so Object2Name keeps the other name. The private constructor is reached
' only through ___Throw, which throws the instance it creates.
Imports System
Imports System.Collections
<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsListContainingException
    Inherits AssertException

      ''' <summary>
      ''' The list reference as passed, so later changes to that list show through here.
      ''' </summary>
      Private __Object As IList = Nothing
      ''' <summary>
      ''' Name of the second object; the base class holds only the list's name.
      ''' </summary>
      Private __Object2Name As String = Nothing
      ''' <summary>
      ''' Second object, typed Object, so any value fits and value types arrive boxed.
      ''' </summary>
      Private __Object2 As Object = Nothing

#Region " Constructors "

      #Region " Singleton "

      Private Sub New(ByVal _objectName As String, _
                      ByVal _object As IList, _
                      ByVal _object2Name As String, _
                      ByVal _object2 As Object)
         MyBase.New(_objectName)
         Me.Object = _object
         Me.Object2Name = _object2Name
         Me.Object2 = _object2
      End Sub

      #End Region
      #Region " Throw "

      Friend Shared Sub ___Throw(ByVal _objectName As String, _
                                 ByVal _object As IList, _
                                 ByVal _object2Name As String, _
                                 ByVal _object2 As Object)
         Dim _returnValue As New IsListContainingException( _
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

      Public Property [Object]() As IList
         Get
            Return __Object
         End Get
         Private Set(ByVal value As IList)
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
      ''' <summary>
      ''' Read-only from outside: the private setter leaves the constructor as the only writer.
      ''' </summary>
      Public Property Object2() As Object
         Get
            Return __Object2
         End Get
         Private Set(ByVal value As Object)
            __Object2 = value
         End Set
      End Property

#End Region

End Class
