Namespace Logging

  ''' <summary>
  ''' Reads the logs from the configuration files, all in the one format of Configuration.xsd: the
  ''' server build (Configuration.xml, shipped inside this library), the client launch (a file named
  ''' after the entry assembly beside the program, as App.Logging.xml for App.dll) and any client run
  ''' file that Logs.Load names. An attribute left out keeps the default of the object it sets.
  ''' </summary>
  Friend NotInheritable Class ___ConfigurationFile

#Region " Constructors "

    ''' <summary>
    ''' All members are Shared; the private constructor keeps the class from being instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

#End Region

#Region " Fields "

    ''' <summary>
    ''' Manifest resource names are built from the root namespace plus the folder path of the
    ''' embedded file, so this name follows the file's place in the project and must change if the
    ''' file moves.
    ''' </summary>
    Private Const __ServerBuildResource As String = "Enhancements.Core.Logging.Configuration.xml"

    Private Const __SchemaResource As String = "Enhancements.Core.Logging.Configuration.xsd"

    Private Const __ClientLaunchSuffix As String = ".Logging.xml"

    ''' <summary>
    ''' Every file is validated against this schema before any log is built from it.
    ''' </summary>
    Private Shared ReadOnly __Schema As Byte() = __ResourceRead(__SchemaResource)

#End Region

#Region " Internal "

    ''' <summary>
    ''' __Schema is filled by the shared initializer before this runs, because touching any Shared
    ''' member first runs the type's field initializers. The schema bytes are therefore checked
    ''' once, before any file is validated against them.
    ''' </summary>
    Friend Shared Sub ___Initialize()

      ___Assert.___IsXmlSchemaValid("__Schema", __Schema, True)

    End Sub

    ''' <summary>
    ''' Never Nothing: the configuration shipped inside the library.
    ''' </summary>
    Friend Shared Function ___LoadServerBuild() As List(Of Log)

      ' The resource name is passed where a path goes for the other files, so a validation failure
      ' names the embedded resource.
      Return __Load(__ServerBuildResource, __ResourceRead(__ServerBuildResource))

    End Function

    ''' <summary>
    ''' Nothing when the program has no configuration file of its own beside it.
    ''' </summary>
    Friend Shared Function ___LoadClientLaunch() As List(Of Log)

      ' GetEntryAssembly returns Nothing when the process was started from unmanaged code, and
      ' then there is no client launch file to look for.
      Dim _entryAssembly As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()

      If ___Assert.___IsNull("_entryAssembly", _entryAssembly, False) Then

        Return Nothing

      End If

      ' AppContext.BaseDirectory is the folder the program was loaded from, so the lookup does not
      ' depend on the current directory.
      Dim _path As String = IO.Path.Combine(AppContext.BaseDirectory, _entryAssembly.GetName().Name & __ClientLaunchSuffix)

      ' Returning Nothing rather than an empty list lets the caller tell a missing file from a
      ' file that declares no logs.
      If ___Assert.___IsFileExistentNot("_path", _path, False) Then

        Return Nothing

      End If

      Return ___LoadClientRun(_path)

    End Function

    ''' <summary>
    ''' The callers have checked that the file exists.
    ''' </summary>
    Friend Shared Function ___LoadClientRun(ByVal _path As String) As List(Of Log)

      ' Reading the whole file once means validation and parsing both see the same bytes, even if
      ' the file changes on disk in between.
      Return __Load(_path, IO.File.ReadAllBytes(_path))

    End Function

#End Region

#Region " Private "

    ''' <summary>
    ''' This runs inside a Shared field initializer for the schema, so a failure here surfaces on
    ''' first use of the class wrapped in a TypeInitializationException.
    ''' </summary>
    Private Shared Function __ResourceRead(ByVal _name As String) As Byte()

      Using _stream As IO.Stream = GetType(___ConfigurationFile).Assembly.GetManifestResourceStream(_name)

        ' GetManifestResourceStream returns Nothing for an unknown name. The resource name is
        ' passed as the checked name, so the failure says which resource is missing.
        ___Assert.___IsNullNot(_name, _stream, True)

        Using _memoryStream As New IO.MemoryStream

          _stream.CopyTo(_memoryStream)

          Return _memoryStream.ToArray()

        End Using

      End Using

    End Function

    Private Shared Function __Load(ByVal _name As String, ByVal _bytes As Byte()) As List(Of Log)

      ' Throws IsXmlWellFormedNotException or IsXmlValidNotException for a wrong file.
      ___Assert.___IsXmlValid(_name, _bytes, __Schema, True)

      Dim _document As New Xml.XmlDocument
      ' With no resolver, external entities and DTD references are not fetched, so loading reads
      ' nothing beyond the bytes given.
      _document.XmlResolver = Nothing

      Using _stream As New IO.MemoryStream(_bytes)

        _document.Load(_stream)

      End Using

      Dim _return As New List(Of Log)

      ' The relative path selects only the root's direct Log children, in document order. A root
      ' with none gives an empty list.
      For Each _logElement As Xml.XmlElement In _document.DocumentElement.SelectNodes("Log")

        _return.Add(__LoadLog(_logElement))

      Next _logElement

      Return _return

    End Function

    Private Shared Function __LoadLog(ByVal _element As Xml.XmlElement) As Log

      ' The new Log's own property values are passed as defaults, so an absent attribute leaves
      ' each one as the constructor set it.
      Dim _log As New Log

      _log.Use = __Boolean(_element, "Use", _log.Use)

      ' Any child element is selected here, but the Select Case below ignores names other than
      ' Global, Assembly and Type.
      For Each _mappingElement As Xml.XmlElement In _element.SelectNodes("LevelMappings/*")

        ' Unlike Level, OverridesDescendants falls back to False, not to the mapping's current
        ' value.
        Dim _overridesDescendants As Boolean = __Boolean(_mappingElement, "OverridesDescendants", False)

        Select Case _mappingElement.LocalName

          Case "Global"

            ' Global already exists on every Log and is changed in place, while Assembly and Type
            ' mappings are added as new entries.
            _log.LevelMappings.Global.Level = __Level(_mappingElement, _log.LevelMappings.Global.Level)
            _log.LevelMappings.Global.OverridesDescendants = _overridesDescendants

          Case "Assembly"

            ' Assembly.Load takes a display name and throws FileNotFoundException when it cannot
            ' be found. A mapping with no Level attribute gets Level.Off.
            _log.LevelMappings.Add(New LevelMappingAssembly(Reflection.Assembly.Load(_mappingElement.GetAttribute("Name")), __Level(_mappingElement, Level.Off), _overridesDescendants))

          Case "Type"

            ' Passing True makes Type.GetType throw for an unknown name. A type outside mscorlib
            ' and the calling assembly needs its assembly-qualified name.
            _log.LevelMappings.Add(New LevelMappingType(Type.GetType(_mappingElement.GetAttribute("Name"), True), __Level(_mappingElement, Level.Off), _overridesDescendants))

        End Select

      Next _mappingElement

      ' Only FileSystemWriter elements are read, so other writer elements are skipped.
      For Each _writerElement As Xml.XmlElement In _element.SelectNodes("Writers/FileSystemWriter")

        ' Each union path returns whichever of its alternatives comes first in document order.
        Dim _writer As New FileSystemWriter(__LoadWriterConfiguration(DirectCast(_writerElement.SelectSingleNode("SingleFile|MultipleFiles"), Xml.XmlElement)),
                                            __LoadFormatter(DirectCast(_writerElement.SelectSingleNode("SingleLineFormatter|XmlFormatter"), Xml.XmlElement)))

        ' Use is set after construction, so DeleteOnStartup has already deleted earlier files even
        ' when this writer ends up unused.
        _writer.Use = __Boolean(_writerElement, "Use", _writer.Use)

        _log.Writers.Add(_writer)

      Next _writerElement

      Return _log

    End Function

    Private Shared Function __LoadWriterConfiguration(ByVal _element As Xml.XmlElement) As FileSystemWriterConfiguration

      ' Any element not named SingleFile is read as MultipleFiles.
      If _element.LocalName = "SingleFile" Then

        ' A default-built configuration supplies the fallback for each absent attribute, so the
        ' default values live only in the configuration classes.
        Dim _default As New FileSystemWriterConfigurationSingleFile

        Return New FileSystemWriterConfigurationSingleFile(__Attribute(_element, "File", _default.File),
                                                           __Attribute(_element, "Folder", _default.Folder),
                                                           __Boolean(_element, "DeleteOnStartup", _default.DeleteOnStartup))

      Else

        Dim _default As New FileSystemWriterConfigurationMultipleFiles

        ' An element giving only FilePattern takes both new-file criteria, the folder and
        ' DeleteOnStartup from the default instance.
        Return New FileSystemWriterConfigurationMultipleFiles(__Attribute(_element, "FilePattern", _default.FilePattern),
                                                              __Long(_element, "NewFileCreationCriteriaBytesCount", _default.NewFileCreationCriteriaBytesCount),
                                                              __Long(_element, "NewFileCreationCriteriaWritesCount", _default.NewFileCreationCriteriaWritesCount),
                                                              __Attribute(_element, "Folder", _default.Folder),
                                                              __Boolean(_element, "DeleteOnStartup", _default.DeleteOnStartup))

      End If

    End Function

    Private Shared Function __LoadFormatter(ByVal _element As Xml.XmlElement) As Formatter

      If _element.LocalName = "SingleLineFormatter" Then

        Dim _configuration As New SingleLineFormatterConfiguration

        ' The default passes through its WebName, for example "utf-8", and GetEncoding maps that
        ' name back to the encoding.
        _configuration.Encoding = Text.Encoding.GetEncoding(__Attribute(_element, "Encoding", _configuration.Encoding.WebName))
        ' Only the first character of the attribute is kept. An empty attribute value throws
        ' IndexOutOfRangeException.
        _configuration.SeparationCharacter = __Attribute(_element, "SeparationCharacter", _configuration.SeparationCharacter).Chars(0)

        Return New SingleLineFormatter(_configuration)

      Else

        Dim _configuration As New XmlFormatterConfiguration

        _configuration.Encoding = Text.Encoding.GetEncoding(__Attribute(_element, "Encoding", _configuration.Encoding.WebName))
        _configuration.IndentationUse = __Boolean(_element, "IndentationUse", _configuration.IndentationUse)
        ' The value is read as a Long and narrowed; CInt throws OverflowException above
        ' Integer.MaxValue.
        _configuration.IndentationLength = CInt(__Long(_element, "IndentationLength", _configuration.IndentationLength))
        _configuration.IndentationCharacter = __Attribute(_element, "IndentationCharacter", _configuration.IndentationCharacter).Chars(0)

        Return New XmlFormatter(_configuration)

      End If

    End Function

    Private Shared Function __Attribute(ByVal _element As Xml.XmlElement, ByVal _name As String, ByVal _default As String) As String

      ' HasAttribute tells an absent attribute from an empty one, so Attr="" returns an empty
      ' string rather than the default.
      If _element.HasAttribute(_name) Then

        Return _element.GetAttribute(_name)

      End If

      Return _default

    End Function

    Private Shared Function __Boolean(ByVal _element As Xml.XmlElement, ByVal _name As String, ByVal _default As Boolean) As Boolean

      ' XmlConvert writes the default as "true" or "false" and reads back "true", "false", "1" or
      ' "0". Any other text throws FormatException.
      Return Xml.XmlConvert.ToBoolean(__Attribute(_element, _name, Xml.XmlConvert.ToString(_default)))

    End Function

    Private Shared Function __Long(ByVal _element As Xml.XmlElement, ByVal _name As String, ByVal _default As Long) As Long

      ' Text that is not a whole number throws FormatException, and one beyond the Int64 range
      ' throws OverflowException.
      Return Xml.XmlConvert.ToInt64(__Attribute(_element, _name, Xml.XmlConvert.ToString(_default)))

    End Function

    Private Shared Function __Level(ByVal _element As Xml.XmlElement, ByVal _default As Level) As Level

      ' This Enum.Parse overload is case-sensitive, so "off" fails where "Off" succeeds. It also
      ' accepts a numeric string.
      Return DirectCast([Enum].Parse(GetType(Level), __Attribute(_element, "Level", _default.ToString())), Level)

    End Function

#End Region

  End Class

End Namespace
