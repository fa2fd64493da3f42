' Exception with no state of its own beyond the object name given to AssertException; the private
' constructor leaves ___Throw, which builds and throws in one step, as the only way to raise it.
Imports System

<Serializable()> _
<Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsArrayEmptyException
    Inherits AssertException

#Region " Constructors "

      #Region " Singleton "
      Private Sub New(ByVal _objectName As String)
         MyBase.New(_objectName)
      End Sub
      #End Region
      #Region " Throw "
      Friend Shared Sub ___Throw(ByVal _objectName As String)
         Dim _returnValue As New IsArrayEmptyException(_objectName)
         Throw _returnValue
      End Sub
      #End Region

#End Region

End Class
