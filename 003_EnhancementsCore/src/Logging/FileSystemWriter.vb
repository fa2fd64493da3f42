Namespace Logging

  ''' <summary>
  ''' The writer that puts each record, formatted by its formatter, into a file: always the same file
  ''' for a FileSystemWriterConfigurationSingleFile, or files named from FilePattern for a
  ''' FileSystemWriterConfigurationMultipleFiles, where a new file starts once the current one has
  ''' reached NewFileCreationCriteriaBytesCount bytes or NewFileCreationCriteriaWritesCount writes.
  ''' </summary>
  ''' <example>
  ''' <code>
  ''' Dim _writer As New FileSystemWriter(New FileSystemWriterConfigurationSingleFile("Program.log"), New SingleLineFormatter(New SingleLineFormatterConfiguration()))
  ''' _writer.Use = True
  ''' </code>
  ''' </example>
  Public NotInheritable Class FileSystemWriter
    Inherits Writer

#Region " Constructors "

    ''' <summary>
    ''' With DeleteOnStartup, the files written earlier are deleted here, when the writer starts. No
    ''' file is created before the first record is written.
    ''' </summary>
    Public Sub New(ByVal _configuration As FileSystemWriterConfiguration, ByVal _formatter As Formatter)

      MyBase.New()

      ___Assert.___IsNullNot("_configuration", _configuration, True)
      ___Assert.___IsNullNot("_formatter", _formatter, True)

      Me.Configuration = _configuration
      Me.Formatter = _formatter

      If ___Assert.___IsTrue("_configuration.DeleteOnStartup", _configuration.DeleteOnStartup, False) Then

        Me.__DeleteEarlierFiles()

      End If

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' False by default, as for a Log, so nothing is written until a caller turns it on.
    ''' </summary>
    Public Overrides Property Use As Boolean
      Get

        ___Assert.___IsDisposedNot("FileSystemWriter[instance]", Me.___DisposeCalled, True)

        Return Me.__Use

      End Get
      Set(ByVal _value As Boolean)

        ___Assert.___IsDisposedNot("FileSystemWriter[instance]", Me.___DisposeCalled, True)

        Me.__Use = _value

      End Set
    End Property

#End Region

#Region " Internal "

    ''' <summary>
    ''' Each record is appended and the file closed again, so the file can be read at any time.
    ''' </summary>
    Friend Overrides Sub ___Write(ByVal _record As ___Record)

      ___Assert.___IsDisposedNot("FileSystemWriter[instance]", Me.___DisposeCalled, True)
      ___Assert.___IsNullNot("_record", _record, True)

      If ___Assert.___IsTrue("Use", Me.Use, False) Then

        Me.Formatter.___Format(_record)

        ' The folder's tokens are replaced on every write, as the locations they stand for may change.
        Dim _folder As String = TokenPath.___ReplaceAllOccurrences(DirectCast(Me.Configuration, FileSystemWriterConfiguration).Folder)

        If TypeOf Me.Configuration Is FileSystemWriterConfigurationMultipleFiles Then

          Dim _configuration As FileSystemWriterConfigurationMultipleFiles = DirectCast(Me.Configuration, FileSystemWriterConfigurationMultipleFiles)

          ' A criterion is reached when the current file holds that many bytes or writes.
          If ___Assert.___IsNull("__File", Me.__File, False) OrElse Me.__FileBytesCount >= _configuration.NewFileCreationCriteriaBytesCount OrElse Me.__FileWritesCount >= _configuration.NewFileCreationCriteriaWritesCount Then

            Me.__File = TokenGenerator.___ReplaceAllOccurrencesWithNewValues(_configuration.FilePattern)
            Me.__FileBytesCount = 0
            Me.__FileWritesCount = 0

          End If

        Else

          Me.__File = DirectCast(Me.Configuration, FileSystemWriterConfigurationSingleFile).File

        End If

        IO.Directory.CreateDirectory(_folder)

        Using _stream As New IO.FileStream(IO.Path.Combine(_folder, Me.__File), IO.FileMode.Append, IO.FileAccess.Write, IO.FileShare.ReadWrite)

          _stream.Write(_record.___Formatted, 0, _record.___Formatted.Length)

        End Using

        Me.__FileBytesCount += _record.___Formatted.Length
        Me.__FileWritesCount += 1

      End If

    End Sub

    ''' <summary>
    ''' The formatter is disposed with the writer, unless another writer sharing it did so already.
    ''' </summary>
    Friend Overrides Sub ___Dispose()

      ___Assert.___IsDisposedNot("FileSystemWriter[instance]", Me.___DisposeCalled, True)

      Me.___DisposeCalled = True

      If ___Assert.___IsDisposedNot("Formatter[instance]", Me.Formatter.___DisposeCalled, False) Then

        Me.Formatter.___Dispose()

      End If

    End Sub

#End Region

#Region " Private "

    ''' <summary>
    ''' Deletes the single file, or every file in the folder whose whole name matches FilePattern.
    ''' </summary>
    Private Sub __DeleteEarlierFiles()

      Dim _folder As String = TokenPath.___ReplaceAllOccurrences(DirectCast(Me.Configuration, FileSystemWriterConfiguration).Folder)

      If ___Assert.___IsFolderExistent("_folder", _folder, False) Then

        If TypeOf Me.Configuration Is FileSystemWriterConfigurationMultipleFiles Then

          Dim _regularExpression As String = "^" & TokenGenerator.___BuildRegularExpressionFromFinalValue(DirectCast(Me.Configuration, FileSystemWriterConfigurationMultipleFiles).FilePattern) & "$"

          For Each _file As String In IO.Directory.GetFiles(_folder)

            If ___Assert.___IsInRegularExpression("_file", IO.Path.GetFileName(_file), _regularExpression, False) Then

              IO.File.Delete(_file)

            End If

          Next _file

        Else

          IO.File.Delete(IO.Path.Combine(_folder, DirectCast(Me.Configuration, FileSystemWriterConfigurationSingleFile).File))

        End If

      End If

    End Sub

#End Region

#Region " Fields "

#Region " Private "

    ''' <summary>
    ''' The name of the file being written, and what it has received so far.
    ''' </summary>
    Private __File As String = Nothing

    Private __FileBytesCount As Long = 0

    Private __FileWritesCount As Long = 0

#End Region

#End Region

  End Class

End Namespace
