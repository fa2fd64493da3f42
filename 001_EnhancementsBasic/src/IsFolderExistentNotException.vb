' Exception that keeps the folder string in Object, while its name is kept in AssertException. The
' constructor is private, so only ___Throw builds it, and it always throws.
Imports System

<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsFolderExistentNotException
    Inherits AssertException

      ''' <summary>
      ''' The string handed to ___Throw; only this class can write it, through the private setter.
      ''' </summary>
      Private __Object As String = Nothing

#Region " Constructors "

      #Region " Singleton "

      Private Sub New(ByVal _objectName As String, _
                      ByVal _object As String)
         MyBase.New(_objectName)
         Me.Object = _object
      End Sub

      #End Region
      #Region " Throw "

      Friend Shared Sub ___Throw(ByVal _objectName As String, _
                                 ByVal _object As String)
         Dim _returnValue As New IsFolderExistentNotException( _
                                                               _objectName, _
                                                               _object _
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

#End Region

End Class
