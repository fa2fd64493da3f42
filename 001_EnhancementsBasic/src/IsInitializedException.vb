Imports System

<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsInitializedException
    Inherits AssertException

#Region " Constructors "

      #Region " Singleton "

      ''' <summary>
      ''' Private, so instances exist only through ___Throw below.
      ''' </summary>
      Private Sub New(ByVal _objectName As String)
         MyBase.New(_objectName)
      End Sub

      #End Region
      #Region " Throw "

      ''' <summary>
      ''' Friend-only helper that never returns normally: every call builds a new instance with the
      ''' given object name and throws it.
      ''' </summary>
      Friend Shared Sub ___Throw(ByVal _objectName As String)
         Dim _returnValue As New IsInitializedException(_objectName)
         Throw _returnValue
      End Sub

      #End Region

#End Region

End Class
