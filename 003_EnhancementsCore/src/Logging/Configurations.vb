' Holds the configuration and level-filtering model of the logging subsystem. File-system writer
' settings come in two forms, both validated on assignment. The single-file form has a fixed file
' name. The multiple-files form has a file pattern plus byte and write-count thresholds. Level
' mappings at global, assembly and type scope live in a LevelMappingCollection that starts with
' one global entry. Log resolves a record's effective level by walking global, then assembly, then
' type, stopping at the first mapping that overrides descendants, and forwards accepted records to
' its writer collection. Each disposable class keeps a one-way flag that guards later calls.
Imports System.Reflection
Namespace Logging
''' <summary>
''' The pattern can only be set through the constructors because its setter is private. Both
''' thresholds stay publicly settable afterwards. The parameterless constructor keeps the defaults
''' declared below.
''' </summary>
Public NotInheritable Class FileSystemWriterConfigurationMultipleFiles
Inherits FileSystemWriterConfiguration
    
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal _filePattern As String, ByVal _newFileCreationCriteriaBytesCount As Long, ByVal _newFileCreationCriteriaWritesCount As Long)
        MyBase.New()
        Me.FilePattern = _filePattern
        Me.NewFileCreationCriteriaBytesCount = _newFileCreationCriteriaBytesCount
        Me.NewFileCreationCriteriaWritesCount = _newFileCreationCriteriaWritesCount
    End Sub
    Public Sub New(ByVal _filePattern As String, ByVal _newFileCreationCriteriaBytesCount As Long, ByVal _newFileCreationCriteriaWritesCount As Long, ByVal _folder As String, ByVal _deleteOnStartup As Boolean)
        MyBase.New(_folder, _deleteOnStartup)
        Me.FilePattern = _filePattern
        Me.NewFileCreationCriteriaBytesCount = _newFileCreationCriteriaBytesCount
        Me.NewFileCreationCriteriaWritesCount = _newFileCreationCriteriaWritesCount
    End Sub

    ''' <summary>
    ''' The field initializer runs once per instance at construction, so the default pattern embeds
    ''' whatever TokenGenerator.Guid.Value returns at that moment.
    ''' </summary>
    Private __FilePattern As String = "Enhancements.Core.Logging.File." & TokenGenerator.Guid.Value & ".xml"
    Public Property FilePattern As String
        Get
            Return Me.__FilePattern
        End Get
        Private Set(value As String)
            ___Assert.___IsNullNot("FilePattern._value", value, True)
            ' Tokens are stripped before the path-part check, so only the literal text around them
            ' has to be valid in a path. The raw value must still contain a '.' and is checked
            ' against the full token list.
            ___Assert.___IsPathPartValid("FilePattern._value.TokenGenerator.___RemoveAllOccurrences(_value)", TokenGenerator.___RemoveAllOccurrences(value), True)
            ___Assert.___IsIn("FilePattern._value", value, "."c, True)
            ___Assert.___IsIn("FilePattern._value", value, TokenGenerator.___AllValuesToArray(), True)
            Me.__FilePattern = value
        End Set
    End Property
    
    ''' <summary>
    ''' Defaults to Long.MaxValue, the top of the allowed range. The setter rejects negatives, so 0
    ''' is the smallest accepted threshold.
    ''' </summary>
    Private __NewFileCreationCriteriaBytesCount As Long = Long.MaxValue
    Public Property NewFileCreationCriteriaBytesCount As Long
        Get
            Return Me.__NewFileCreationCriteriaBytesCount
        End Get
        Set(value As Long)
            ___Assert.___IsInRange("NewFileCreationCriteriaBytesCount._value", value, 0L, Long.MaxValue, True)
            Me.__NewFileCreationCriteriaBytesCount = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same range rule and default as the byte threshold.
    ''' </summary>
    Private __NewFileCreationCriteriaWritesCount As Long = Long.MaxValue
    Public Property NewFileCreationCriteriaWritesCount As Long
        Get
            Return Me.__NewFileCreationCriteriaWritesCount
        End Get
        Set(value As Long)
            ___Assert.___IsInRange("NewFileCreationCriteriaWritesCount._value", value, 0L, Long.MaxValue, True)
            Me.__NewFileCreationCriteriaWritesCount = value
        End Set
    End Property
    
End Class

''' <summary>
''' DebuggerStepThrough makes the debugger step over these members instead of into them. The file
''' name is settable only through the constructors.
''' </summary>
<DebuggerStepThrough()> _
Public NotInheritable Class FileSystemWriterConfigurationSingleFile
Inherits FileSystemWriterConfiguration

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal _file As String)
        MyBase.New()
        Me.File = _file
    End Sub
    Public Sub New(ByVal _file As String, ByVal _folder As String, ByVal _deleteOnStartup As Boolean)
        MyBase.New(_folder, _deleteOnStartup)
        Me.File = _file
    End Sub

    Private __File As String = "Enhancements.Core.Logging.File.xml"
    Public Property File As String
        Get
            Return Me.__File
        End Get
        Private Set(value As String)
            ' The name must be non-null, valid as a path part and contain a '.'. Unlike the
            ' pattern form, no token is required.
            ___Assert.___IsNullNot("File._value", value, True)
            ___Assert.___IsPathPartValid("File._value", value, True)
            ___Assert.___IsIn("File._value", value, "."c, True)
            Me.__File = value
        End Set
    End Property

End Class

Public MustInherit Class Formatter

    ''' <summary>
    ''' Backing store for Configuration, which subclasses expose through the MustOverride property.
    ''' Being Friend, it can be read directly by code in this assembly.
    ''' </summary>
    Friend __Configuration As FormatterConfiguration = Nothing

    Public MustOverride Property Configuration As FormatterConfiguration

    ''' <summary>
    ''' Subclasses implement formatting and cleanup. Both members are Friend, so only this assembly
    ''' calls them.
    ''' </summary>
    Friend MustOverride Sub ___Format(ByVal _record As ___Record)
    Friend MustOverride Sub ___Dispose()

    ''' <summary>
    ''' A Friend constructor means only types in this assembly can derive from Formatter.
    ''' </summary>
    Friend Sub New()
        MyBase.New()
    End Sub

    Private __DisposeCalled As Boolean = False
    Friend Property ___DisposeCalled As Boolean
        Get
            Return Me.__DisposeCalled
        End Get
        Set(value As Boolean)
            ' One-way flag: the setter fails once already disposed and accepts only True, so a
            ' second disposal is caught here. Unlike the other classes, this setter is Friend,
            ' leaving it to the disposing code to set.
            ___Assert.___IsDisposedNot("Formatter[instance]", Me.___DisposeCalled, True)
            ___Assert.___IsTrue("___DisposeCalled._value", value, True)
            Me.__DisposeCalled = value
        End Set
    End Property

End Class

Public MustInherit Class FormatterConfiguration

    Friend Sub New()
        MyBase.New()
    End Sub

End Class

<DebuggerStepThrough()> _
Public MustInherit Class LevelMapping

    Private __Level As Level = Level.Off
    Private __OverridesDescendants As Boolean = False

    ''' <summary>
    ''' Friend, so mappings only come from the subclasses in this assembly. Level and
    ''' OverridesDescendants remain mutable. Because the collection holds references, a change takes
    ''' effect on the next write.
    ''' </summary>
    Friend Sub New(ByVal _level As Level, ByVal _overridesDescendants As Boolean)
        MyBase.New()
        Me.Level = _level
        Me.OverridesDescendants = _overridesDescendants
    End Sub

    Public Property Level As Level
        Get
            Return Me.__Level
        End Get
        Set(value As Level)
            Me.__Level = value
        End Set
    End Property

    Public Property OverridesDescendants As Boolean
        Get
            Return Me.__OverridesDescendants
        End Get
        Set(value As Boolean)
            Me.__OverridesDescendants = value
        End Set
    End Property

End Class

Public NotInheritable Class LevelMappingAssembly
Inherits LevelMapping

    Public Sub New(ByVal _assembly As Assembly, ByVal _level As Level, ByVal _overridesDescendants As Boolean)
        MyBase.New(_level, _overridesDescendants)
        Me.Assembly = _assembly
    End Sub

    ''' <summary>
    ''' Fixed at construction; the private setter rejects Nothing, so lookups by Assembly.FullName
    ''' always have a value to read.
    ''' </summary>
    Private __Assembly As Assembly = Nothing
    Public Property Assembly As Assembly
        Get
            Return Me.__Assembly
        End Get
        Private Set(value As Assembly)
            ___Assert.___IsNullNot("Assembly._value", value, True)
            Me.__Assembly = value
        End Set
    End Property

End Class

<DebuggerStepThrough()> _
Public NotInheritable Class LevelMappingCollection

    ''' <summary>
    ''' Index 0 holds the LevelMappingGlobal added by the constructor. Clear and the Remove
    ''' overloads never take it out, so Global finds it until disposal clears the list.
    ''' </summary>
    Private __Collection As New List(Of LevelMapping)

    Friend Sub New(ByVal _levelMappingGlobal As LevelMappingGlobal)
        MyBase.New()
        ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
        ___Assert.___IsNullNot("_levelMappingGlobal", _levelMappingGlobal, True)
        Me.__Collection.Add(_levelMappingGlobal)
    End Sub

    ''' <summary>
    ''' Assembly mappings are unique by Assembly.FullName. The loop fails the assertion if any
    ''' existing assembly mapping names the same assembly, so a second mapping for an already-mapped
    ''' assembly is rejected before the list is touched.
    ''' </summary>
    Public Sub Add(ByVal _levelMapping As LevelMappingAssembly)
        ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
        ___Assert.___IsNullNot("_levelMapping", _levelMapping, True)
        For Each _collectionLevelMapping As LevelMapping In Me.__Collection
            If (___Assert.___IsOfType("_collectionLevelMapping", _collectionLevelMapping, GetType(LevelMappingAssembly), False)) Then
                ___Assert.___IsEqualNot("_levelMapping.Assembly.FullName", _levelMapping.Assembly.FullName, "CType(_collectionLevelMapping, LevelMappingAssembly).Assembly.FullName", CType(_collectionLevelMapping, LevelMappingAssembly).Assembly.FullName, True)
            End If
        Next
        Me.__Collection.Add(_levelMapping)
    End Sub

    ''' <summary>
    ''' Same uniqueness rule as the assembly overload, keyed on Type.FullName; only type mappings
    ''' are compared.
    ''' </summary>
    Public Sub Add(ByVal _levelMapping As LevelMappingType)
        ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
        ___Assert.___IsNullNot("_levelMapping", _levelMapping, True)
        For Each _collectionLevelMapping As LevelMapping In Me.__Collection
            If (___Assert.___IsOfType("_collectionLevelMapping", _collectionLevelMapping, GetType(LevelMappingType), False)) Then
                ___Assert.___IsEqualNot("_levelMapping.Type.FullName", _levelMapping.Type.FullName, "CType(_collectionLevelMapping, LevelMappingType).Type.FullName", CType(_collectionLevelMapping, LevelMappingType).Type.FullName, True)
            End If
        Next
        Me.__Collection.Add(_levelMapping)
    End Sub

    Public Sub Clear()
        ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
        ' Walks backwards so RemoveAt never shifts an entry that has not been visited yet. For
        ' example, with [Global, A, T] it removes index 2, then 1, and keeps 0.
        For _collectionIndex As Int32 = Me.__Collection.Count - 1 To 0 Step -1
            Dim _collectionLevelMapping As LevelMapping = Me.__Collection(_collectionIndex)
            If (___Assert.___IsOfTypeNot("_collectionLevelMapping", _collectionLevelMapping, GetType(LevelMappingGlobal), False)) Then
                Me.__Collection.RemoveAt(_collectionIndex)
            End If
        Next
    End Sub

    Public Sub Remove(ByVal _levelMapping As LevelMappingAssembly)
        ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
        ___Assert.___IsNullNot("_levelMapping", _levelMapping, True)
        ' Contains compares references here because neither LevelMapping nor its subclasses
        ' override Equals. A separately built mapping for the same assembly is therefore not
        ' found, and the assertion fails; Remove(Assembly) removes by name instead.
        ___Assert.___IsTrue("__Collection.Contains(_levelMapping)", Me.__Collection.Contains(_levelMapping), True)
        Me.__Collection.Remove(_levelMapping)
    End Sub

    Public Sub Remove(ByVal _levelMapping As LevelMappingType)
        ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
        ___Assert.___IsNullNot("_levelMapping", _levelMapping, True)
        ___Assert.___IsTrue("__Collection.Contains(_levelMapping)", Me.__Collection.Contains(_levelMapping), True)
        Me.__Collection.Remove(_levelMapping)
    End Sub

    ''' <summary>
    ''' Removes the first assembly mapping whose FullName matches, and fails the final assertion
    ''' when none does.
    ''' </summary>
    Public Sub Remove(ByVal _assembly As Assembly)
        ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
        ___Assert.___IsNullNot("_assembly", _assembly, True)
        Dim _removeCompleted As Boolean = False
        For Each _collectionLevelMapping As LevelMapping In Me.__Collection
            If (___Assert.___IsOfType("_collectionLevelMapping", _collectionLevelMapping, GetType(LevelMappingAssembly), False) AndAlso ___Assert.___IsEqual("CType(_collectionLevelMapping, LevelMappingAssembly).Assembly.FullName", CType(_collectionLevelMapping, LevelMappingAssembly).Assembly.FullName, "_assembly.FullName", _assembly.FullName, False)) Then
                ' Exit For right after Remove is required, because continuing a For Each over a
                ' List that was just changed throws InvalidOperationException.
                Me.__Collection.Remove(_collectionLevelMapping)
                _removeCompleted = True
                Exit For
            End If
        Next
        ___Assert.___IsTrue("_removeCompleted", _removeCompleted, True)
    End Sub

    ''' <summary>
    ''' Type counterpart of Remove(Assembly), matching on Type.FullName with the same early exit and
    ''' the same failure when nothing matches.
    ''' </summary>
    Public Sub Remove(ByVal _type As Type)
        ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
        ___Assert.___IsNullNot("_type", _type, True)
        Dim _removeCompleted As Boolean = False
        For Each _collectionLevelMapping As LevelMapping In Me.__Collection
            If (___Assert.___IsOfType("_collectionLevelMapping", _collectionLevelMapping, GetType(LevelMappingType), False) AndAlso ___Assert.___IsEqual("CType(_collectionLevelMapping, LevelMappingType).Type.FullName", CType(_collectionLevelMapping, LevelMappingType).Type.FullName, "_type.FullName", _type.FullName, False)) Then
                Me.__Collection.Remove(_collectionLevelMapping)
                _removeCompleted = True
                Exit For
            End If
        Next
        ___Assert.___IsTrue("_removeCompleted", _removeCompleted, True)
    End Sub

    ''' <summary>
    ''' Default indexer that returns the assembly mapping matched by FullName, or Nothing when none
    ''' exists. Log.___Write treats Nothing as having no assembly-level setting.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal _assembly As Assembly) As LevelMappingAssembly
        Get
            ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
            ___Assert.___IsNullNot("_assembly", _assembly, True)
            Dim _return As LevelMappingAssembly = Nothing
            For Each _collectionLevelMapping As LevelMapping In Me.__Collection
                If (___Assert.___IsOfType("_collectionLevelMapping", _collectionLevelMapping, GetType(LevelMappingAssembly), False)) Then
                    Dim _collectionLevelMappingCasted As LevelMappingAssembly = CType(_collectionLevelMapping, LevelMappingAssembly)
                    If (___Assert.___IsEqual("_collectionLevelMappingCasted.Assembly.FullName", _collectionLevelMappingCasted.Assembly.FullName, "_assembly.FullName", _assembly.FullName, False)) Then
                        _return = _collectionLevelMappingCasted
                        Exit For
                    End If
                End If
            Next
            Return _return
        End Get
    End Property

    ''' <summary>
    ''' Type counterpart of the indexer above; Nothing likewise means no type mapping.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal _type As Type) As LevelMappingType
        Get
            ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
            ___Assert.___IsNullNot("_type", _type, True)
            Dim _return As LevelMappingType = Nothing
            For Each _collectionLevelMapping As LevelMapping In Me.__Collection
                If (___Assert.___IsOfType("_collectionLevelMapping", _collectionLevelMapping, GetType(LevelMappingType), False)) Then
                    Dim _collectionLevelMappingCasted As LevelMappingType = CType(_collectionLevelMapping, LevelMappingType)
                    If (___Assert.___IsEqual("_collectionLevelMappingCasted.Type.FullName", _collectionLevelMappingCasted.Type.FullName, "_type.FullName", _type.FullName, False)) Then
                        _return = _collectionLevelMappingCasted
                        Exit For
                    End If
                End If
            Next
            Return _return
        End Get
    End Property

    ''' <summary>
    ''' Returns the first global entry, which by the invariant on __Collection is the constructor's
    ''' entry. After disposal the assertion fails before the emptied list is searched, so callers do
    ''' not receive Nothing from a usable collection.
    ''' </summary>
    Public ReadOnly Property [Global] As LevelMappingGlobal
        Get
            ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
            Dim _return As LevelMappingGlobal = Nothing
            For Each _collectionLevelMapping As LevelMapping In Me.__Collection
                If (___Assert.___IsOfType("_collectionLevelMapping", _collectionLevelMapping, GetType(LevelMappingGlobal), False)) Then
                    _return = CType(_collectionLevelMapping, LevelMappingGlobal)
                    Exit For
                End If
            Next
            Return _return
        End Get
    End Property

    ''' <summary>
    ''' The private setter means only ___Dispose flips the flag. It fails if the collection is
    ''' already disposed or if given False.
    ''' </summary>
    Private __DisposeCalled As Boolean = False
    Friend Property ___DisposeCalled As Boolean
        Get
            Return Me.__DisposeCalled
        End Get
        Private Set(value As Boolean)
            ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
            ___Assert.___IsTrue("___DisposeCalled._value", value, True)
            Me.__DisposeCalled = value
        End Set
    End Property

    ''' <summary>
    ''' The flag is set before the list is cleared, so any later call fails its disposed assertion
    ''' rather than finding an empty collection without a global entry.
    ''' </summary>
    Friend Sub ___Dispose()
        ___Assert.___IsDisposedNot("LevelMappingCollection[instance]", Me.___DisposeCalled, True)
        Me.___DisposeCalled = True
        Me.__Collection.Clear()
    End Sub
    
End Class

<DebuggerStepThrough()> _
Public NotInheritable Class LevelMappingGlobal
Inherits LevelMapping
    ''' <summary>
    ''' Friend constructor: only this assembly creates the global mapping, which the collection
    ''' receives in its constructor.
    ''' </summary>
    Friend Sub New(ByVal _level As Level, ByVal _overridesDescendants As Boolean)
        MyBase.New(_level, _overridesDescendants)
    End Sub

End Class

Public NotInheritable Class LevelMappingType
Inherits LevelMapping

    Public Sub New(ByVal _type As Type, ByVal _level As Level, ByVal _overridesDescendants As Boolean)
        MyBase.New(_level, _overridesDescendants)
        Me.Type = _type
    End Sub

    Private __Type As Type = Nothing
    Public Property Type As Type
        Get
            Return Me.__Type
        End Get
        Private Set(value As Type)
            ___Assert.___IsNullNot("Type._value", value, True)
            Me.__Type = value
        End Set
    End Property

End Class

<Serializable()> _
Public NotInheritable Class Log

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Every Log starts with a global mapping at Level.Off that does not override descendants, and
    ''' with no writers.
    ''' </summary>
    Private __LevelMappingsCollection As LevelMappingCollection = New LevelMappingCollection(New LevelMappingGlobal(Level.Off, False))
    Public ReadOnly Property LevelMappings As LevelMappingCollection
        Get
            ___Assert.___IsDisposedNot("Log[instance]", Me.___DisposeCalled, True)
            Return Me.__LevelMappingsCollection
        End Get
    End Property

    Private __WritersCollection As WriterCollection = New WriterCollection
    Public ReadOnly Property Writers As WriterCollection
        Get
            ___Assert.___IsDisposedNot("Log[instance]", Me.___DisposeCalled, True)
            Return Me.__WritersCollection
        End Get
    End Property

    ''' <summary>
    ''' Off by default, so ___Write forwards nothing until Use is set to True.
    ''' </summary>
    Private __Use As Boolean = False
    Public Property Use As Boolean
        Get
            ___Assert.___IsDisposedNot("Log[instance]", Me.___DisposeCalled, True)
            Return Me.__Use
        End Get
        Set(value As Boolean)
            ___Assert.___IsDisposedNot("Log[instance]", Me.___DisposeCalled, True)
            Me.__Use = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the whole check inside Try. Any exception raised here, including from checks on the
    ''' record, goes to Logs.___OnExceptionOccurred instead of propagating from this method.
    ''' </summary>
    Friend Sub ___Write(ByVal _record As ___Record)
        Try
            ___Assert.___IsDisposedNot("Log[instance]", Me.___DisposeCalled, True)
            ___Assert.___IsNullNot("_record", _record, True)
            ___Assert.___IsEmptyNot("_record.___UnformattedIdentifier", _record.___UnformattedIdentifier, True)
            ___Assert.___IsNullNot("_record.___UnformattedCallingProcedure", _record.___UnformattedCallingProcedure, True)
            ___Assert.___IsNullNot("_record.___UnformattedObjects", _record.___UnformattedObjects, True)
            ' Assertions called with False are used as plain tests whose result drives the branch,
            ' as in the scope checks below.
            If (___Assert.___IsTrue("Use", Me.Use, False)) Then
                Const _minimumAllowedLevel As Level = Level.Off
                Dim _levelMappingsCollectionLevel As Level = _minimumAllowedLevel
                Dim _levelMappingsCollectionLevelSearchContinue As Boolean = True
                Dim _levelMappingsCollectionGlobal As LevelMappingGlobal = Me.LevelMappings.Global
                ' Both lookups key on the declaring type of the calling procedure, so a record is
                ' filtered by the class and assembly containing the method that logged it.
                Dim _levelMappingsCollectionAssembly As LevelMappingAssembly = Me.LevelMappings.Item(_record.___UnformattedCallingProcedure.DeclaringType.Assembly)
                Dim _levelMappingType As LevelMappingType = Me.LevelMappings.Item(_record.___UnformattedCallingProcedure.DeclaringType)
                ' Resolution starts at the global level and moves to narrower scopes. Each scope
                ' that has a mapping replaces the level, and one whose OverridesDescendants is
                ' True stops the search so narrower mappings are ignored.
                _levelMappingsCollectionLevel = _levelMappingsCollectionGlobal.Level
                If (___Assert.___IsTrue("LevelMappings.Global.OverridesDescendants", _levelMappingsCollectionGlobal.OverridesDescendants, False)) Then
                    _levelMappingsCollectionLevelSearchContinue = False
                End If
                ' Example: global does not override, an assembly mapping exists with
                ' OverridesDescendants True, and a type mapping exists. The level ends as the
                ' assembly's and the type mapping is skipped. With the assembly flag False, the
                ' type's level would win instead.
                If (___Assert.___IsTrue("_levelMappingsCollectionLevelSearchContinue", _levelMappingsCollectionLevelSearchContinue, False) AndAlso ___Assert.___IsNullNot("_levelMappingAssembly", _levelMappingsCollectionAssembly, False)) Then
                    _levelMappingsCollectionLevel = _levelMappingsCollectionAssembly.Level
                    If (___Assert.___IsTrue("_levelMappingAssembly.OverridesDescendants", _levelMappingsCollectionAssembly.OverridesDescendants, False)) Then
                        _levelMappingsCollectionLevelSearchContinue = False
                    End If
                End If
                If (___Assert.___IsTrue("_levelMappingsCollectionLevelSearchContinue", _levelMappingsCollectionLevelSearchContinue, False) AndAlso ___Assert.___IsNullNot("_levelMappingType", _levelMappingType, False)) Then
                    _levelMappingsCollectionLevel = _levelMappingType.Level
                    If (___Assert.___IsTrue("_levelMappingType.OverridesDescendants", _levelMappingType.OverridesDescendants, False)) Then
                        _levelMappingsCollectionLevelSearchContinue = False
                    End If
                End If
                ' The record passes when its level is no higher than the resolved level and is not
                ' Level.Off itself, so a record at Level.Off is never written whatever the
                ' mappings say.
                If (_record.___UnformattedLevel <= _levelMappingsCollectionLevel AndAlso _record.___UnformattedLevel <> Level.Off) Then
                    Me.__WritersCollection.___Write(_record)
                End If
            End If
        Catch _exception As Exception
            ' The exception is handed to the shared handler and not rethrown here.
            Core.Logging.Logs.___OnExceptionOccurred(_exception)
        End Try
    End Sub

    Private __DisposeCalled As Boolean = False
    Friend Property ___DisposeCalled As Boolean
        Get
            Return Me.__DisposeCalled
        End Get
        Private Set(value As Boolean)
            ___Assert.___IsDisposedNot("Log[instance]", Me.___DisposeCalled, True)
            ___Assert.___IsTrue("___DisposeCalled._value", value, True)
            Me.__DisposeCalled = value
        End Set
    End Property

    ''' <summary>
    ''' Marks the log disposed first, then disposes the mapping and writer collections. Afterwards,
    ''' LevelMappings, Writers, Use and ___Write all fail their disposed assertion.
    ''' </summary>
    Friend Sub ___Dispose()
        ___Assert.___IsDisposedNot("Log[instance]", Me.___DisposeCalled, True)
        Me.___DisposeCalled = True
        Me.__LevelMappingsCollection.___Dispose()
        Me.__WritersCollection.___Dispose()
    End Sub

End Class

End Namespace
