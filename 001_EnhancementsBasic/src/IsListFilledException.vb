' Exception that stores the checked list in Object and its name in AssertException. ___Throw is
' the only way to create it, because the constructor is private.
Imports System
Imports System.Collections
<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsListFilledException
    Inherits AssertException

      ''' <summary>
      ''' List reference as passed, so later changes to that list show through; Nothing until the
      ''' constructor runs.
      ''' </summary>
      Private __Object As IList = Nothing

#Region " Constructors "

      #Region " Singleton "

      Private Sub New(ByVal _objectName As String, _
                      ByVal _object As IList)
         MyBase.New(_objectName)
         Me.Object = _object
      End Sub

      #End Region
      #Region " Throw "

      Friend Shared Sub ___Throw(ByVal _objectName As String, _
                                 ByVal _object As IList)
         Dim _returnValue As New IsListFilledException( _
                                                        _objectName, _
                                                        _object _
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

#End Region

End Class
