' Abstract base for the compiler errors in this namespace: its Inherits Exception resolves to the
' namespace's own [Exception], and Friend constructors keep derivation inside this assembly.
Imports System.Diagnostics

Namespace Expressions

  <Serializable()> _
  <DebuggerStepThrough()> _
  Public MustInherit Class CompilerException
    Inherits Exception

#Region "INIT"

    Friend Sub New()
      MyBase.New()
    End Sub
    Friend Sub New(ByVal _innerException As System.Exception)
      MyBase.New(_innerException)
    End Sub


#End Region

  End Class

End Namespace
