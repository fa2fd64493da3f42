#Region " Imports "


#End Region

Namespace Logging

  ''' <summary>
  ''' The abstract base class for writer configurations.
  ''' </summary>
  <System.Diagnostics.DebuggerStepThrough()> _
  Public MustInherit Class WriterConfiguration

#Region " Constructors "

#Region " Internal "

    ''' <summary>
    ''' Friend: only types in this assembly can derive from this class.
    ''' </summary>
    Friend Sub New()

      MyBase.New()

    End Sub

#End Region

#End Region

  End Class

End Namespace
