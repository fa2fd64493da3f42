' Keeps one shared, process-wide list of Log outputs and sends every logging call to all of them.
' Initialize must run once before the other checked members: it fills the list from the
' server-build configuration, then disposes those logs and switches to the client-launch list if
' that list is not Nothing. Load can later swap in logs read from a file. Each Write method checks
' the lifecycle flags and its arguments, then __RecordCreateAndLog builds one ___Record and hands
' it to every Log in list order. Exceptions inside the Write methods go to ExceptionOccurred
' instead of the caller, and Dispose ends the lifecycle for good.
Imports System.Reflection
Imports System.Runtime.CompilerServices

Imports Enhancements.Core.Assertions


Namespace Logging

    ''' <summary>
    ''' The type has only shared members and a private constructor, so it acts as one global
    ''' registry. The Synchronized attribute on a Shared method locks on the type itself, so the
    ''' members marked with it never overlap each other.
    ''' </summary>
    <Serializable()> Public NotInheritable Class Logs

#Region " Fields "

        '** Events
        Public Shared Event ExceptionOccurred As ExceptionOccurredEventHandler

        '** Properties' values
        Private Shared __LogCollection As New List(Of Log)

        '** Others
        Private Shared __InitializeCalled As Boolean = False
        ''' <summary>
        ''' Nothing resets either flag, so a second Initialize, or any checked call after Dispose,
        ''' meets a failed check.
        ''' </summary>
        Private Shared __DisposeCalled As Boolean = False

#End Region

#Region " Constructors "

        Private Sub New()
        End Sub

#End Region

#Region " Methods "

#Region " Internal "

        ''' <summary>
        ''' The event is raised with Nothing as sender because there is no instance. Friend lets
        ''' other types in this assembly report failures through the same event. With no handler
        ''' attached, RaiseEvent does nothing and the exception leaves no trace.
        ''' </summary>
        Friend Shared Sub ___OnExceptionOccurred(ByVal _exception As Exception)
            RaiseEvent ExceptionOccurred(Nothing, New ExceptionOccurredEventArgs(_exception))
        End Sub

#End Region

#Region " Public "

#Region " Shared "

#Region " One-Time "

        ''' <summary>
        ''' Builds the replacement list before disposing the current one, so if reading the file
        ''' fails, the existing logs stay in place. Unlike the other members, it checks neither the
        ''' initialize flag nor the dispose flag.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub Load(ByVal _path As String)

            ' Assert
            ___Assert.___IsFileExistent("_path", _path, True)

            ' Local declarations
            Dim _collection As List(Of Log) = ___ConfigurationFile.___LoadClientRun(_path)

            ' Dispose old values
            For Each _log As Log In __LogCollection
                ' The old logs are disposed only after the new list exists. The list reference is
                ' then replaced rather than cleared.
                _log.___Dispose()
            Next

            ' Set new values
            __LogCollection = _collection

        End Sub

        Public Shared ReadOnly Property InitializeCalled() As Boolean
            Get
                Return __InitializeCalled
            End Get
        End Property

        ''' <summary>
        ''' The flag is set before any configuration is read, so if a later step fails the type
        ''' still counts as initialized, and a repeated call meets the not-initialized check.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub Initialize()

            ' Assert
            ___Assert.___IsInitializedNot("Logs[type]", InitializeCalled, True)
            ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)

            ' Set initialize called
            __InitializeCalled = True

            ' Dependecies
            ___ConfigurationFile.___Initialize()

            ' Declarations
            Dim _collectionServerBuild As List(Of Log)
            ' Example: if the server build yields two logs and the client launch yields one, both
            ' server logs are disposed and only the client log stays. If the client launch yields
            ' Nothing, the two server logs are kept.
            Dim _collectionClientLaunch As List(Of Log)

            ' Get collection from server build
            _collectionServerBuild = ___ConfigurationFile.___LoadServerBuild()

            ' Assign collection from server build
            __LogCollection = _collectionServerBuild

            ' Get collection from client launch
            _collectionClientLaunch = ___ConfigurationFile.___LoadClientLaunch()

            ' If collection from client launch is not null
            If ___Assert.___IsNullNot("_collectionClientLaunch", _collectionClientLaunch, False) Then

                ' Dispose current collection (for memory leaks)
                For Each _log As Log In __LogCollection
                    ' Disposing must happen before the overwrite, because once the reference is
                    ' replaced the server-build logs can no longer be reached to release them.
                    _log.___Dispose()
                Next

                ' Then overwrite current collection
                __LogCollection = _collectionClientLaunch

            End If

        End Sub

        Public Shared ReadOnly Property DisposeCalled() As Boolean
            Get
                Return __DisposeCalled
            End Get
        End Property

        ''' <summary>
        ''' Requires a prior Initialize. Every log is disposed and the list emptied, after which
        ''' every checked member and any new Initialize fail their lifecycle checks.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub Dispose()

            ' Assert
            ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
            ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)

            ' Set dispose called
            __DisposeCalled = True

            ' Dispose all logs
            For Each _log As Log In __LogCollection
                _log.___Dispose()
            Next

            ' Clear log collection
            __LogCollection.Clear()

        End Sub

#End Region

#Region " Collection "

        ''' <summary>
        ''' Null and duplicate logs are rejected. Duplicates are found with List.Contains, so
        ''' equality follows Log's Equals. A log added twice would receive each record twice.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub Add(ByVal _log As Log)

            ' Assert
            ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
            ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
            ___Assert.___IsNullNot("_log", _log, True)
            ___Assert.___IsTrueNot("__Collection.Contains(_log)", __LogCollection.Contains(_log), True)

            ' Add
            __LogCollection.Add(_log)

        End Sub

        ''' <summary>
        ''' Only empties the list. Unlike Dispose and Load, this does not dispose the removed logs.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub Clear()

            ' Assert
            ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
            ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)

            ' Clear
            __LogCollection.Clear()

        End Sub

        ''' <summary>
        ''' The log must already be in the list. As with Clear, it is taken out without being
        ''' disposed.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub Remove(ByVal _log As Log)

            ' Assert
            ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
            ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
            ___Assert.___IsTrue("__Collection.Contains(_log)", __LogCollection.Contains(_log), True)

            ' Remove
            __LogCollection.Remove(_log)

        End Sub

        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub RemoveAt(ByVal _index As Integer)

            ' Assert
            ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
            ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
            ' Checking for at least one element first gives a clear failure on an empty list,
            ' where the index range below would be 0 to -1. Example: with Count 3, indexes 0 to 2
            ' pass and 3 fails.
            ___Assert.___IsInRange("__Collection.Count", __LogCollection.Count, 1L, Integer.MaxValue, True)
            ___Assert.___IsInRange("_index", _index, 0L, __LogCollection.Count - 1, True)

            ' RemoveAt
            __LogCollection.RemoveAt(_index)

        End Sub

        ''' <summary>
        ''' Uses the same two checks as RemoveAt, so both an empty list and an out-of-range index
        ''' are rejected.
        ''' </summary>
        Public Shared ReadOnly Property Item(ByVal _index As Integer) As Log
            Get

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsInRange("__Collection.Count", __LogCollection.Count, 1L, Integer.MaxValue, True)
                ___Assert.___IsInRange("_index", _index, 0L, __LogCollection.Count - 1, True)

                ' Return
                Return __LogCollection.Item(_index)

            End Get
        End Property

        ''' <summary>
        ''' Returns 0 after Clear, but fails its check after Dispose, even though Dispose also
        ''' empties the list.
        ''' </summary>
        Public Shared ReadOnly Property Count() As Integer
            Get

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)

                ' Return
                Return __LogCollection.Count

            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Each Write method comes in two forms. The instance form takes the calling object and
        ''' rejects Nothing for it; the Shared form stores Nothing for procedures without an
        ''' instance. Any exception thrown inside Try, from a check or from a log, is reported
        ''' through ExceptionOccurred and does not reach the caller.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub Write(ByVal _procedure As MethodBase,
                                ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                ByVal _level As Level,
                                ByVal _callingObject As Object,
                                ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)
                ___Assert.___IsNullNot("_callingObject", _callingObject, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, _level, _callingObject, _objects)

            Catch _exception As Exception

                ' A failing log stops the loop in __RecordCreateAndLog, so the logs after it miss
                ' that record. The failure is reported once, here.
                ___OnExceptionOccurred(_exception)

            End Try
        End Sub

        ''' <summary>
        ''' Same as Write, but for callers with no instance: the record's calling object is Nothing.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteShared(ByVal _procedure As MethodBase,
                                      ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                      ByVal _level As Level,
                                      ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, _level, Nothing, _objects)

            Catch _exception As Exception

                ___OnExceptionOccurred(_exception)

            End Try
        End Sub

        ''' <summary>
        ''' The level-specific pairs below differ from Write only by fixing the level: Error here,
        ''' then Warning, Normal, Fine, Finer and Finest.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteError(ByVal _procedure As MethodBase,
                                     ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                     ByVal _callingObject As Object,
                                     ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)
                ' _objects may be left out. The ParamArray then arrives as an empty array and the
                ' record carries no values.
                ___Assert.___IsNullNot("_callingObject", _callingObject, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, Level.Error, _callingObject, _objects)

            Catch _exception As Exception

                ___OnExceptionOccurred(_exception)

            End Try
        End Sub

        ''' <summary>
        ''' Error level without a calling object, for Shared procedures.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteErrorShared(ByVal _procedure As MethodBase,
                                           ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                           ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, Level.Error, Nothing, _objects)

            Catch _exception As Exception
                ___OnExceptionOccurred(_exception)
            End Try
        End Sub

        ''' <summary>
        ''' Warning level. Like every instance form, it rejects a Nothing calling object, so Shared
        ''' procedures must use WriteWarningShared.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteWarning(ByVal _procedure As MethodBase,
                                       ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                       ByVal _callingObject As Object,
                                       ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)
                ___Assert.___IsNullNot("_callingObject", _callingObject, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, Level.Warning, _callingObject, _objects)

            Catch _exception As Exception
                ___OnExceptionOccurred(_exception)
            End Try
        End Sub

        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteWarningShared(ByVal _procedure As MethodBase,
                                             ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                             ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, Level.Warning, Nothing, _objects)

            Catch _exception As Exception

                ___OnExceptionOccurred(_exception)

            End Try
        End Sub

        ''' <summary>
        ''' Normal level with a calling object. Extra values passed through _objects become one
        ''' field each in SingleLineFormatter's output.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteNormal(ByVal _procedure As MethodBase,
                                      ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                      ByVal _callingObject As Object,
                                      ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)
                ___Assert.___IsNullNot("_callingObject", _callingObject, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, Level.Normal, _callingObject, _objects)

            Catch _exception As Exception

                ___OnExceptionOccurred(_exception)

            End Try
        End Sub

        ''' <summary>
        ''' Normal level for Shared procedures.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteNormalShared(ByVal _procedure As MethodBase,
                                            ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                            ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, Level.Normal, Nothing, _objects)

            Catch _exception As Exception

                ___OnExceptionOccurred(_exception)

            End Try
        End Sub

        ''' <summary>
        ''' Fine, Finer and Finest only set the level on the record. Nothing in this type filters by
        ''' level, so every log in the list receives every record, whatever its level.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteFine(ByVal _procedure As MethodBase,
                                    ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                    ByVal _callingObject As Object,
                                    ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)
                ___Assert.___IsNullNot("_callingObject", _callingObject, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, Level.Fine, _callingObject, _objects)

            Catch _exception As Exception

                ___OnExceptionOccurred(_exception)

            End Try
        End Sub

        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteFineShared(ByVal _procedure As MethodBase,
                                          ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                          ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, Level.Fine, Nothing, _objects)

            Catch _exception As Exception

                ___OnExceptionOccurred(_exception)

            End Try
        End Sub

        ''' <summary>
        ''' Finer level with a calling object.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteFiner(ByVal _procedure As MethodBase,
                                     ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                     ByVal _callingObject As Object,
                                     ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)
                ___Assert.___IsNullNot("_callingObject", _callingObject, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, Level.Finer, _callingObject, _objects)

            Catch _exception As Exception

                ___OnExceptionOccurred(_exception)

            End Try
        End Sub

        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteFinerShared(ByVal _procedure As MethodBase,
                                           ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                           ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, Level.Finer, Nothing, _objects)

            Catch _exception As Exception

                ___OnExceptionOccurred(_exception)

            End Try
        End Sub

        ''' <summary>
        ''' Finest level with a calling object.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteFinest(ByVal _procedure As MethodBase,
                                      ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                      ByVal _callingObject As Object,
                                      ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)
                ___Assert.___IsNullNot("_callingObject", _callingObject, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, Level.Finest, _callingObject, _objects)

            Catch _exception As Exception

                ___OnExceptionOccurred(_exception)

            End Try
        End Sub

        ''' <summary>
        ''' Finest level for Shared procedures. As in the other Write methods, failures end up in
        ''' ExceptionOccurred.
        ''' </summary>
        <MethodImpl(MethodImplOptions.Synchronized)>
        Public Shared Sub WriteFinestShared(ByVal _procedure As MethodBase,
                                            ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                            ByVal ParamArray _objects As Object())
            Try

                ' Assert
                ___Assert.___IsInitialized("Logs[type]", InitializeCalled, True)
                ___Assert.___IsDisposedNot("Logs[type]", DisposeCalled, True)
                ___Assert.___IsNullNot("_procedure", _procedure, True)

                ' Create record and log
                __RecordCreateAndLog(_procedure, _procedureExecutionMoment, Level.Finest, Nothing, _objects)

            Catch _exception As Exception

                ___OnExceptionOccurred(_exception)

            End Try
        End Sub

#End Region

#End Region

#End Region

        ''' <summary>
        ''' Builds a single ___Record per call and gives that same instance to every log in list
        ''' order, so all outputs share its moment and identifier. The moment is local time from
        ''' DateTime.Now, and the identifier is a fresh Guid on each call.
        ''' </summary>
        Private Shared Sub __RecordCreateAndLog(ByVal _procedure As MethodBase,
                                                ByVal _procedureExecutionMoment As ProcedureExecutionMoment,
                                                ByVal _level As Level,
                                                ByVal _callingObject As Object,
                                                ByVal ParamArray _objects As Object())

            ' Declarations
            Dim _record As ___Record
            ' ToArray below always yields a new array. An explicit Nothing for _objects therefore
            ' still gives the record an empty array rather than Nothing.
            Dim _objectsTyped As New List(Of Object)

            ' Copy objects, if any
            If ___Assert.___IsNullNot("_objects", _objects, False) Then
                For Each _object As Object In _objects
                    _objectsTyped.Add(_object)
                Next
            End If

            ' Create record
            _record = New ___Record(DateTime.Now, Guid.NewGuid(), _callingObject, _procedure, _level, _procedureExecutionMoment, _objectsTyped.ToArray())

            ' Write
            For Each _log As Log In __LogCollection
                ' There is no Try here: an exception from one log skips the remaining logs and
                ' surfaces in the calling Write method's Catch. With an empty list, the record is
                ' built and then dropped.
                _log.___Write(_record)
            Next

        End Sub

#End Region

    End Class

End Namespace
