Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Xml
Imports Enhancements.Core
Imports Enhancements.Core.Logging

Namespace Core

  ''' <summary>
  ''' Logs is one Shared registry with a one-way Initialize/Dispose lifecycle, so every test that
  ''' touches it is in this collection, which runs alone. The fixture plays the program's start:
  ''' a write before Initialize, then Initialize with a launch configuration beside the program.
  ''' </summary>
  <CollectionDefinition("Logs", DisableParallelization:=True)>
  Public Class LogsCollection
    Implements ICollectionFixture(Of ProgramStart)
  End Class

  ''' <summary>
  ''' Shared fixture, built once before the first test of the "Logs" collection. It records what
  ''' each start step produced in read-only fields, so that test
  ''' StartReportsEarlyWriteAndTakesLaunchConfiguration can assert those results later. It then
  ''' empties the registry, so every test starts from no logs.
  ''' </summary>
  Public Class ProgramStart
    Implements IDisposable

    ''' <summary>
    ''' The Guid's "N" format gives 32 hex digits without hyphens, so the folder name is unique per
    ''' run. Each test works in its own subfolder of it, and Dispose deletes the whole tree.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "core-tests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Filled by the ExceptionOccurred handler. Both the handler and
    ''' ExceptionOccurredReportsFailedWrite lock on the list itself before changing it.
    ''' </summary>
    Public ReadOnly Exceptions As New List(Of Exception)
    ''' <summary>
    ''' These fields are written only by the constructor, which Record.Exception lets finish even
    ''' when a step throws. The results are checked in
    ''' StartReportsEarlyWriteAndTakesLaunchConfiguration.
    ''' </summary>
    Public ReadOnly CountBeforeInitialize As Exception
    Public ReadOnly ExceptionsBeforeInitialize As Exception()
    Public ReadOnly LaunchCount As Integer
    Public ReadOnly LaunchUse As Boolean
    Public ReadOnly SecondInitialize As Exception

    Public Sub New()
      Directory.CreateDirectory(Folder)
      ' The handler is attached before anything touches Logs, so the report from the early write
      ' is caught. It is never removed, so it keeps collecting for every test in the collection.
      AddHandler Logs.ExceptionOccurred, Sub(_sender, _arguments)
                                           SyncLock Exceptions
                                             Exceptions.Add(_arguments.Exception)
                                           End SyncLock
                                         End Sub
      ' Record.Exception returns the thrown exception or Nothing. Count before Initialize is
      ' expected to give IsInitializedNotException.
      CountBeforeInitialize = Record.Exception(Function() Logs.Count)
      ' The write must not throw here, because that would fail the whole fixture. The test expects
      ' it to report IsInitializedNotException through ExceptionOccurred instead.
      Logs.WriteNormalShared(MethodBase.GetCurrentMethod(), ProcedureExecutionMoment.Enter, "early")
      ' Taken as a copy now, because later tests clear the live list.
      ExceptionsBeforeInitialize = Exceptions.ToArray()
      ' The program's own configuration beside it: two logs, where the shipped one has one.
      Dim _launch As String = Path.Combine(AppContext.BaseDirectory, Assembly.GetEntryAssembly().GetName().Name & ".Logging.xml")
      ' The file holds two logs, the first with Use='true'. Only a Count of 2 with Use True shows
      ' that Initialize read this file beside the entry assembly.
      File.WriteAllText(_launch, "<Logs><Log Use='true'/><Log/></Logs>")
      ' The Finally block deletes the launch file even if Initialize throws, so it never lingers
      ' next to the test host.
      Try
        Logs.Initialize()
      Finally
        File.Delete(_launch)
      End Try
      LaunchCount = Logs.Count
      LaunchUse = Logs.Item(0).Use
      ' Initialize is one-way, so a second call is expected to fail with IsInitializedException.
      SecondInitialize = Record.Exception(Sub() Logs.Initialize())
      Logs.Clear()
    End Sub

    ''' <summary>
    ''' Runs once after the last test in the collection. It ends the registry's lifecycle first,
    ''' then removes the temporary tree.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
      Logs.Dispose()
      Directory.Delete(Folder, True)
    End Sub

  End Class

  ''' <summary>
  ''' xUnit injects the shared ProgramStart into each instance, and DisableParallelization keeps
  ''' these tests from running alongside others.
  ''' </summary>
  <Collection("Logs")>
  Public Class LogsTests

    Private ReadOnly __Start As ProgramStart
    ''' <summary>
    ''' This subfolder is not created here. Tests that seed files create it themselves, while
    ''' LogBuiltInCodeWritesSingleLineAndXmlRecords relies on its writers to produce it.
    ''' </summary>
    Private ReadOnly __Folder As String

    Public Sub New(ByVal _start As ProgramStart)
      __Start = _start
      __Folder = Path.Combine(_start.Folder, Guid.NewGuid().ToString("N"))
      ' xUnit builds a new instance for each test, so this Clear drops whatever logs the previous
      ' test added.
      Logs.Clear()
    End Sub

    ''' <summary>
    ''' Builds a log that is on, with the given level on its Global mapping. Every writer passed in
    ''' is switched on before being added.
    ''' </summary>
    Private Shared Function NewLog(ByVal _level As Level, ByVal ParamArray _writers As Writer()) As Log
      Dim _log As New Log
      _log.Use = True
      _log.LevelMappings.Global.Level = _level
      For Each _writer As Writer In _writers
        _writer.Use = True
        _log.Writers.Add(_writer)
      Next
      Return _log
    End Function

    ''' <summary>
    ''' A single-file, UTF-8 writer that separates fields with '|' and does not delete an earlier
    ''' file at startup.
    ''' </summary>
    Private Function SingleLineWriter(ByVal _file As String) As FileSystemWriter
      Return New FileSystemWriter(New FileSystemWriterConfigurationSingleFile(_file, __Folder, False),
                                  New SingleLineFormatter(New SingleLineFormatterConfiguration(Encoding.UTF8, "|"c)))
    End Function

    Private Function ReadFile(ByVal _file As String) As String
      Return File.ReadAllText(Path.Combine(__Folder, _file), Encoding.UTF8)
    End Function

    <Fact>
    Public Sub StartReportsEarlyWriteAndTakesLaunchConfiguration()
      Assert.IsType(Of IsInitializedNotException)(__Start.CountBeforeInitialize)
      Assert.Contains(__Start.ExceptionsBeforeInitialize, Function(_exception) TypeOf _exception Is IsInitializedNotException)
      Assert.Equal(2, __Start.LaunchCount)
      Assert.True(__Start.LaunchUse)
      Assert.IsType(Of IsInitializedException)(__Start.SecondInitialize)
    End Sub

    <Fact>
    Public Sub LogBuiltInCodeWritesSingleLineAndXmlRecords()
      ' Use is never set on this writer, so even inside a used log it must write nothing. The last
      ' assertion checks this by expecting no unused.txt.
      Dim _unused As New FileSystemWriter(New FileSystemWriterConfigurationSingleFile("unused.txt", __Folder, False), New SingleLineFormatter(New SingleLineFormatterConfiguration()))
      Dim _log As Log = NewLog(Level.Finest, SingleLineWriter("a.txt"),
                               New FileSystemWriter(New FileSystemWriterConfigurationSingleFile("b.xml", __Folder, False),
                                                    New XmlFormatter(New XmlFormatterConfiguration(Encoding.UTF8, True, 2, " "c))))
      _log.Writers.Add(_unused)
      Logs.Add(_log)
      ' The record carries three objects (5, an array {1,2} and Nothing) plus Me as the calling
      ' object.
      Logs.WriteWarning(MethodBase.GetCurrentMethod(), ProcedureExecutionMoment.Enter, Me, 5, New Integer() {1, 2}, Nothing)

      Dim _line As String = ReadFile("a.txt")
      ' The array is rendered as {1|2}, Nothing as #null#, and the line ends with CRLF.
      Assert.EndsWith("|Warning|Tests.Core.LogsTests.LogBuiltInCodeWritesSingleLineAndXmlRecords|Enter|5|{1|2}|#null#|" & vbCrLf, _line)
      Dim _document As New XmlDocument
      _document.LoadXml(ReadFile("b.xml"))
      ' The single-line record starts with a 32-character identifier. Matching it against the XML
      ' Identifier shows that both writers received the same record.
      Assert.Equal(_line.Substring(0, 32), _document.SelectSingleNode("/Record/Identifier").InnerText)
      Assert.Equal("Warning", _document.SelectSingleNode("/Record/Level").InnerText)
      Assert.Equal("LogBuiltInCodeWritesSingleLineAndXmlRecords", _document.SelectSingleNode("/Record/Method/Name").InnerText)
      Assert.Equal("Tests.Core.LogsTests", _document.SelectSingleNode("/Record/CallingObject/Type").InnerText)
      Assert.Equal(3, _document.SelectNodes("/Record/Objects/Object").Count)
      Assert.Equal("5", _document.SelectSingleNode("/Record/Objects/Object/Value").InnerText.Trim())
      ' Indentation is 2 spaces per level. Type sits under Record/CallingObject at depth 2, so it
      ' carries 4 spaces after the line break.
      Assert.Contains(vbCrLf & "    <Type>Tests.Core.LogsTests</Type>", ReadFile("b.xml"))
      Assert.False(File.Exists(Path.Combine(__Folder, "unused.txt")))
    End Sub

    ''' <summary>
    ''' Row 1 allows 2 writes per file, so 5 writes fill files of 2, 2 and 1, giving 3 files. Row 2
    ''' allows 1 byte per file, so each record starts a new file, giving 5 files.
    ''' </summary>
    <Theory>
    <InlineData(Long.MaxValue, 2L, 3)>
    <InlineData(1L, Long.MaxValue, 5)>
    Public Sub MultipleFilesFollowPatternCriteriaAndDeleteOnStartup(ByVal _bytes As Long, ByVal _writes As Long, ByVal _files As Integer)
      Directory.CreateDirectory(__Folder)
      ' This file fits the pattern, with mixed-case hex in the token, and must be deleted at
      ' startup. Otherwise the count and the lowercase-only regex below would fail. The file
      ' run.other.log does not fit the pattern and must survive.
      File.WriteAllText(Path.Combine(__Folder, "run.0123456789abcdef0123456789ABCDEF.log"), "earlier")
      File.WriteAllText(Path.Combine(__Folder, "run.other.log"), "kept")
      Dim _writer As New FileSystemWriter(New FileSystemWriterConfigurationMultipleFiles("run." & TokenGenerator.Guid.Value & ".log", _bytes, _writes, __Folder, True),
                                          New SingleLineFormatter(New SingleLineFormatterConfiguration(Encoding.UTF8, ";"c)))
      Logs.Add(NewLog(Level.Normal, _writer))
      For _index As Integer = 1 To 5
        Logs.WriteNormal(MethodBase.GetCurrentMethod(), ProcedureExecutionMoment.Exit, Me, _index)
      Next

      ' The file that must survive is left out, so only files from this pattern are counted.
      Dim _written As String() = Directory.GetFiles(__Folder, "run.*.log").Where(Function(_file) Path.GetFileName(_file) <> "run.other.log").ToArray()
      Assert.Equal(_files, _written.Length)
      Assert.All(_written, Sub(_file) Assert.Matches("^run\.[0-9a-f]{32}\.log$", Path.GetFileName(_file)))
      ' Five records of one line each, however they are split across files.
      Assert.Equal(5, _written.Sum(Function(_file) File.ReadAllLines(_file).Length))
      Assert.Equal("kept", ReadFile("run.other.log"))
    End Sub

    ''' <summary>
    ''' Rows derive the filtering rules. A mapping nearer the type wins: Off globally with an
    ''' assembly mapping at Fine still writes Fine. An ancestor marked OverridesDescendants wins
    ''' over deeper mappings, as row 4 shows with Global Error overriding and Fine dropped. A record
    ''' at level Off, or any record in a log with Use False, is never written.
    ''' </summary>
    <Theory>
    <InlineData(True, Level.Normal, False, Nothing, False, Nothing, False, Level.Normal, True)>
    <InlineData(True, Level.Normal, False, Nothing, False, Nothing, False, Level.Fine, False)>
    <InlineData(True, Level.Off, False, Level.Fine, False, Nothing, False, Level.Fine, True)>
    <InlineData(True, Level.Error, True, Level.Finest, False, Nothing, False, Level.Fine, False)>
    <InlineData(True, Level.Finest, False, Level.Error, True, Level.Finest, False, Level.Fine, False)>
    <InlineData(True, Level.Off, False, Level.Error, False, Level.Finer, False, Level.Finer, True)>
    <InlineData(True, Level.Finest, False, Nothing, False, Level.Off, False, Level.Error, False)>
    <InlineData(True, Level.Finest, False, Nothing, False, Nothing, False, Level.Off, False)>
    <InlineData(False, Level.Finest, False, Nothing, False, Nothing, False, Level.Error, False)>
    Public Sub LevelMappingsFilterRecords(ByVal _use As Boolean, ByVal _global As Level, ByVal _globalOverrides As Boolean,
                                          ByVal _assembly As Object, ByVal _assemblyOverrides As Boolean,
                                          ByVal _type As Object, ByVal _typeOverrides As Boolean,
                                          ByVal _level As Level, ByVal _written As Boolean)
      Dim _log As Log = NewLog(_global, SingleLineWriter("level.txt"))
      _log.Use = _use
      _log.LevelMappings.Global.OverridesDescendants = _globalOverrides
      ' The assembly and type parameters are typed Object so that InlineData can pass Nothing for
      ' "no mapping". CType restores the Level only when a value is present.
      If _assembly IsNot Nothing Then _log.LevelMappings.Add(New LevelMappingAssembly(GetType(LogsTests).Assembly, CType(_assembly, Level), _assemblyOverrides))
      If _type IsNot Nothing Then _log.LevelMappings.Add(New LevelMappingType(GetType(LogsTests), CType(_type, Level), _typeOverrides))
      Logs.Add(_log)
      Logs.Write(MethodBase.GetCurrentMethod(), ProcedureExecutionMoment.Executing, _level, Me)
      ' The folder is fresh and the writer does not delete files at startup, so the file's
      ' existence is enough to show the record was written.
      Assert.Equal(_written, File.Exists(Path.Combine(__Folder, "level.txt")))
    End Sub

    <Fact>
    Public Sub LoadReplacesLogsWithThoseOfAConfigurationFile()
      Directory.CreateDirectory(__Folder)
      ' Seeded so that DeleteOnStartup='true' can be seen removing it. Afterwards only one line
      ' may remain.
      File.WriteAllText(Path.Combine(__Folder, "loaded.txt"), "earlier" & vbCrLf)
      Dim _before As Log = NewLog(Level.Finest)
      Logs.Add(_before)
      Dim _path As String = Path.Combine(__Folder, "logging.xml")
      ' Global is Off, the assembly is at Error, and the type is at Fine with
      ' OverridesDescendants. The Assembly element uses the simple name, while the Type element
      ' uses the assembly-qualified name.
      File.WriteAllText(_path,
        "<Logs><Log Use='true'><LevelMappings><Global Level='Off'/>" &
        "<Assembly Name='" & GetType(LogsTests).Assembly.GetName().Name & "' Level='Error'/>" &
        "<Type Name='" & GetType(LogsTests).AssemblyQualifiedName & "' Level='Fine' OverridesDescendants='true'/></LevelMappings>" &
        "<Writers><FileSystemWriter Use='true'><SingleFile File='loaded.txt' Folder='" & __Folder & "' DeleteOnStartup='true'/>" &
        "<SingleLineFormatter Encoding='utf-8' SeparationCharacter=','/></FileSystemWriter>" &
        "<FileSystemWriter Use='true'><MultipleFiles FilePattern='loaded." & TokenGenerator.Creation.Value & ".xml' Folder='" & __Folder & "'/>" &
        "<XmlFormatter Encoding='utf-8' IndentationUse='false'/></FileSystemWriter></Writers></Log></Logs>")

      Logs.Load(_path)
      ' Finer is more detailed than the type's Fine mapping, so this record is dropped. Only the
      ' Fine write below reaches the files.
      Logs.WriteFiner(MethodBase.GetCurrentMethod(), ProcedureExecutionMoment.Enter, Me)
      Logs.WriteFine(MethodBase.GetCurrentMethod(), ProcedureExecutionMoment.Exit, Me)

      Assert.Equal(1, Logs.Count)
      Assert.Equal(Level.Error, Logs.Item(0).LevelMappings(GetType(LogsTests).Assembly).Level)
      ' Load replaces the earlier logs and disposes them, so touching the old log throws
      ' IsDisposedException.
      Assert.Throws(Of IsDisposedException)(Function() _before.Use)
      Dim _lines As String() = File.ReadAllLines(Path.Combine(__Folder, "loaded.txt"))
      Assert.Single(_lines)
      Assert.Contains(",Fine,", _lines(0))
      Dim _xml As String = File.ReadAllText(Directory.GetFiles(__Folder, "loaded.*.xml").Single(), Encoding.UTF8)
      ' With IndentationUse='false', elements still begin on new lines but carry no leading
      ' spaces.
      Assert.StartsWith("<Record>" & vbCrLf & "<Identifier>" & _lines(0).Substring(0, 32), _xml)
    End Sub

    ''' <summary>
    ''' Row 1 is unclosed XML, rows 2 and 3 are well-formed but fail validation, and row 4 writes no
    ''' file at all. In every case the current logs must stay in place and stay usable.
    ''' </summary>
    <Theory>
    <InlineData("<Logs><Log>", GetType(IsXmlWellFormedNotException))>
    <InlineData("<Logs><Log Use='maybe'/></Logs>", GetType(IsXmlValidNotException))>
    <InlineData("<Logging/>", GetType(IsXmlValidNotException))>
    <InlineData(Nothing, GetType(IsFileExistentNotException))>
    Public Sub LoadRejectsWrongConfigurationAndKeepsLogs(ByVal _content As String, ByVal _exception As Type)
      Dim _log As Log = NewLog(Level.Normal)
      Logs.Add(_log)
      ' The path sits in the fixture folder, which exists, so only the missing file triggers the
      ' fourth row.
      Dim _path As String = Path.Combine(__Start.Folder, Guid.NewGuid().ToString("N") & ".xml")
      If _content IsNot Nothing Then File.WriteAllText(_path, _content)
      Assert.IsType(_exception, Record.Exception(Sub() Logs.Load(_path)))
      Assert.Same(_log, Logs.Item(0))
      Assert.True(_log.Use)
    End Sub

    <Fact>
    Public Sub ExceptionOccurredReportsFailedWrite()
      Directory.CreateDirectory(__Folder)
      ' A plain file is used as the writer's folder, so writing x.txt beneath it must fail with an
      ' IOException.
      Dim _blocker As String = Path.Combine(__Folder, "blocker")
      File.WriteAllText(_blocker, String.Empty)
      Logs.Add(NewLog(Level.Normal, New FileSystemWriter(New FileSystemWriterConfigurationSingleFile("x.txt", _blocker, False),
                                                         New SingleLineFormatter(New SingleLineFormatterConfiguration()))))
      ' Reports from earlier tests are dropped under the same lock the handler uses, so
      ' Assert.Collection sees only these two, in order.
      SyncLock __Start.Exceptions : __Start.Exceptions.Clear() : End SyncLock
      Logs.WriteError(MethodBase.GetCurrentMethod(), ProcedureExecutionMoment.Exit, Me)
      ' A null procedure is reported through ExceptionOccurred, naming the parameter "_procedure",
      ' instead of being thrown.
      Logs.WriteErrorShared(Nothing, ProcedureExecutionMoment.Exit)
      Assert.Collection(__Start.Exceptions,
                        Sub(_exception) Assert.IsAssignableFrom(Of IOException)(_exception),
                        Sub(_exception) Assert.Equal("_procedure", Assert.IsType(Of IsNullException)(_exception).ObjectName))
    End Sub

    <Fact>
    Public Sub RegistryChecksThrowTypedExceptions()
      Dim _log As New Log
      Dim _other As New Log
      Assert.Equal(0, Logs.Count)
      Assert.Throws(Of IsInRangeNotException)(Function() Logs.Item(0))
      Assert.Throws(Of IsInRangeNotException)(Sub() Logs.RemoveAt(0))
      Logs.Add(_log)
      ' Adding the same log twice is rejected, and removing a log that was never added is rejected
      ' too.
      Assert.Throws(Of IsTrueException)(Sub() Logs.Add(_log))
      Assert.Throws(Of IsNullException)(Sub() Logs.Add(Nothing))
      Assert.Throws(Of IsTrueNotException)(Sub() Logs.Remove(_other))
      Assert.Throws(Of IsInRangeNotException)(Sub() Logs.RemoveAt(1))
      Logs.Add(_other)
      Assert.Same(_other, Logs.Item(1))
      ' Removing index 0 shifts the remaining log down to index 0.
      Logs.RemoveAt(0)
      Assert.Same(_other, Logs.Item(0))
      Logs.Remove(_other)
      Assert.Equal(0, Logs.Count)
      Logs.Add(_log)
      Logs.Add(_other)
      Logs.Clear()
      Assert.Equal(0, Logs.Count)
      _log.LevelMappings.Add(New LevelMappingType(GetType(Log), Level.Fine, False))
      ' A second mapping for the same type is rejected even though its level and override flag
      ' differ.
      Assert.Throws(Of IsEqualException)(Sub() _log.LevelMappings.Add(New LevelMappingType(GetType(Log), Level.Finer, True)))
    End Sub

  End Class

  ''' <summary>
  ''' These checks build configurations and writers only and never add them to Logs.
  ''' </summary>
  Public Class WriterConfigurationChecks

    ''' <summary>
    ''' The first two rows expect IsInNotException for the pattern, and the third rejects a negative
    ''' write count with IsInRangeNotException.
    ''' </summary>
    <Theory>
    <InlineData("run.log", 0L, GetType(IsInNotException))>
    <InlineData("run|Guid|", 0L, GetType(IsInNotException))>
    <InlineData("run.|Guid|", -1L, GetType(IsInRangeNotException))>
    Public Sub MultipleFilesChecksRejectWrongValues(ByVal _pattern As String, ByVal _writes As Long, ByVal _exception As Type)
      Assert.IsType(_exception, Record.Exception(Function() New FileSystemWriterConfigurationMultipleFiles(_pattern, 0, _writes)))
    End Sub

    ' Characters that mean something inside a regular expression's class, such as ^, match only
    ' themselves when earlier files are deleted.
    <Fact>
    Public Sub DeleteOnStartupMatchesThePatternLiterally()
      ' A separate temporary folder is used, because this class does not share the Logs fixture.
      Dim _folder As String = Path.Combine(Path.GetTempPath(), "core-tests-" & Guid.NewGuid().ToString("N"))
      Directory.CreateDirectory(_folder)
      File.WriteAllText(Path.Combine(_folder, "run^.0123456789abcdef0123456789ABCDEF.log"), "earlier")
      ' This name would match only if "^." in the pattern were read as regular-expression syntax
      ' rather than literal text.
      File.WriteAllText(Path.Combine(_folder, "runZ0123456789abcdef0123456789ABCDEF.log"), "kept")
      Dim _writer As New FileSystemWriter(New FileSystemWriterConfigurationMultipleFiles("run^." & TokenGenerator.Guid.Value & ".log", Long.MaxValue, Long.MaxValue, _folder, True),
                                          New SingleLineFormatter(New SingleLineFormatterConfiguration(Encoding.UTF8, ";"c)))
      ' No record is written, so the deletion happens when the writer is constructed.
      Assert.Equal({"runZ0123456789abcdef0123456789ABCDEF.log"}, Directory.GetFiles(_folder).Select(Function(_file) Path.GetFileName(_file)))
      Directory.Delete(_folder, True)
    End Sub

  End Class

End Namespace
