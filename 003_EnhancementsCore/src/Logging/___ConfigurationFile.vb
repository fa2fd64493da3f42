Namespace Logging

  ' Placeholder while the configuration file format is written.
  Friend NotInheritable Class ___ConfigurationFile
    Friend Shared Sub ___Initialize()
    End Sub
    Friend Shared Function ___LoadServerBuild() As List(Of Log)
      Return New List(Of Log)
    End Function
    Friend Shared Function ___LoadClientLaunch() As List(Of Log)
      Return Nothing
    End Function
    Friend Shared Function ___LoadClientRun(ByVal _path As String) As List(Of Log)
      Return New List(Of Log)
    End Function
  End Class

End Namespace
