' Exception that carries two Type values next to the object name held by AssertException: the
' checked type in Object and the compared type in BaseType. Creation goes only through ___Throw,
' which throws the new instance at once.
Imports System
<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsDerivedOfException
    Inherits AssertException

   ''' <summary>
   ''' The checked type; Nothing until the constructor runs, and a Nothing argument is stored as
   ''' Nothing.
   ''' </summary>
   Private __Object As System.Type = Nothing
   ''' <summary>
   ''' Type the check compared against, set in the same constructor call as Object.
   ''' </summary>
   Private __BaseType As System.Type = Nothing

#Region " Constructors "

      #Region " Singleton "

      Private Sub New(ByVal _objectName As String, _
                      ByVal _object As System.Type, _
                      ByVal _baseType As System.Type)
         MyBase.New(_objectName)
         Me.Object = _object
         Me.BaseType = _baseType
      End Sub

      #End Region
      #Region " Throw "

      Friend Shared Sub ___Throw(ByVal _objectName As String, _
                                 ByVal _object As System.Type, _
                                 ByVal _baseType As System.Type)
         Dim _returnValue As New IsDerivedOfException( _
                                                       _objectName, _
                                                       _object, _
                                                       _baseType _
                                                       )

         Throw _returnValue
      End Sub

      #End Region

#End Region

#Region " Public Properties "

   Public Property [Object]() As System.Type
      Get
         Return __Object
      End Get
      Private Set(ByVal value As System.Type)
         __Object = value
      End Set
   End Property

   ''' <summary>
   ''' Read-only from outside, because the setter is private; only the constructor assigns it.
   ''' </summary>
   Public Property BaseType() As System.Type
      Get
         Return __BaseType
      End Get
      Private Set(ByVal value As System.Type)
         __BaseType = value
      End Set
   End Property

#End Region

End Class
