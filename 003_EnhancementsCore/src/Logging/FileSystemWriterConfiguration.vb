Namespace Logging

  ''' <summary>
  ''' The base of the file-system writer configurations: the folder the files go to, which may hold
  ''' TokenPath tokens, and whether the files written earlier are deleted when the writer starts.
  ''' </summary>
  Public MustInherit Class FileSystemWriterConfiguration : Inherits WriterConfiguration

    Friend Sub New()
      MyBase.New()
    End Sub

    Friend Sub New(ByVal _folder As String, ByVal _deleteOnStartup As Boolean)
      MyBase.New()
      Me.Folder = _folder
      Me.DeleteOnStartup = _deleteOnStartup
    End Sub

    Private __Folder As String = TokenPath.CurrentFolder.Value
    Public Property Folder As String
      Get
        Return Me.__Folder
      End Get
      Private Set(ByVal _value As String)
        ___Assert.___IsNullNot("Folder._value", _value, True)
        ' The tokens are replaced before the path check, as FilePattern removes its own.
        ___Assert.___IsPathValid("Folder._value", TokenPath.___ReplaceAllOccurrences(_value), True)
        Me.__Folder = _value
      End Set
    End Property

    Private __DeleteOnStartup As Boolean = False
    Public Property DeleteOnStartup As Boolean
      Get
        Return Me.__DeleteOnStartup
      End Get
      Private Set(ByVal _value As Boolean)
        Me.__DeleteOnStartup = _value
      End Set
    End Property

  End Class

End Namespace
