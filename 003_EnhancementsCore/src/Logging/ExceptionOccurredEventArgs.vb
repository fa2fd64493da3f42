Namespace Logging

  ''' <summary>
  ''' Carries the exception that a failed write raised, for Logs.ExceptionOccurred.
  ''' </summary>
  Public NotInheritable Class ExceptionOccurredEventArgs : Inherits EventArgs

    Private ReadOnly __Exception As Exception

    Public Sub New(ByVal _exception As Exception)
      MyBase.New()
      Me.__Exception = _exception
    End Sub

    Public ReadOnly Property Exception() As Exception
      Get
        Return Me.__Exception
      End Get
    End Property

  End Class

End Namespace
