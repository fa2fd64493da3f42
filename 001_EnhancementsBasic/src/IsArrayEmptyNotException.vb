' Exception that records the name of the checked object in its base and keeps the array itself in
' Object. The private constructor means only ___Throw creates it, and that call always throws.
Imports System

<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsArrayEmptyNotException
    Inherits AssertException

    ''' <summary>
    ''' Holds the array reference exactly as passed, so later changes to that array show through
    ''' here; written once, since the setter is private.
    ''' </summary>
    Private __Object As System.Array = Nothing

#Region " Constructors "

      #Region " Singleton "
      Private Sub New(ByVal _objectName As String, _
                      ByVal _object As System.Array)
         MyBase.New(_objectName)
         Me.Object = _object
      End Sub
      #End Region
      #Region " Throw "
      Friend Shared Sub ___Throw(ByVal _objectName As String, _
                                 ByVal _object As System.Array)
         Dim _returnValue As New IsArrayEmptyNotException(_objectName, _
                                                          _object)
         Throw _returnValue
      End Sub
      #End Region

#End Region

#Region " Public Properties "

    Public Property [Object]() As System.Array
       Get
          Return __Object
       End Get
       Private Set(ByVal value As System.Array)
          __Object = value
       End Set
    End Property

#End Region

End Class
