' Abstract root of this namespace's exceptions; its Friend constructors allow subclasses only
' inside this assembly and set no message.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public MustInherit Class [Exception]
    Inherits System.Exception

#Region "INIT"

    Friend Sub New()
      MyBase.New()
    End Sub
    Friend Sub New(ByVal _innerException As System.Exception)
      MyBase.New(Nothing, _innerException)
    End Sub


#End Region

  End Class

End Namespace
