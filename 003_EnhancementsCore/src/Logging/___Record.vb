Option Explicit On
Option Strict On
Option Infer Off

Imports System.Reflection

Namespace Logging

  ''' <summary>
  ''' One log entry, built once per write by Logs and handed to every log, writer and formatter.
  ''' The unformatted values are fixed by the constructor; ___Formatted holds the bytes that the
  ''' last formatter produced, which a writer then writes.
  ''' </summary>
  Friend NotInheritable Class ___Record

    ''' <summary>
    ''' ReadOnly fields can be set only in the constructor, which keeps the unformatted values the
    ''' same for every log, writer and formatter that receives this record.
    ''' </summary>
    Private ReadOnly __UnformattedMoment As DateTime
    Private ReadOnly __UnformattedIdentifier As Guid
    Private ReadOnly __UnformattedCallingObject As Object
    Private ReadOnly __UnformattedCallingProcedure As MethodBase
    Private ReadOnly __UnformattedLevel As Level
    Private ReadOnly __UnformattedProcedureExecutionMoment As ProcedureExecutionMoment
    Private ReadOnly __UnformattedObjects As Object()
    ''' <summary>
    ''' Stays Nothing until a formatter runs. FileSystemWriter formats just before writing, so each
    ''' writer overwrites what the previous writer's formatter left.
    ''' </summary>
    Private __Formatted As Byte() = Nothing

    Friend Sub New(ByVal _moment As DateTime, ByVal _identifier As Guid, ByVal _callingObject As Object, _
            ByVal _callingProcedure As MethodBase, ByVal _level As Level, _
            ByVal _procedureExecutionMoment As ProcedureExecutionMoment, ByVal _objects As Object())
      Me.__UnformattedMoment = _moment
      Me.__UnformattedIdentifier = _identifier
      Me.__UnformattedCallingObject = _callingObject
      Me.__UnformattedCallingProcedure = _callingProcedure
      Me.__UnformattedLevel = _level
      Me.__UnformattedProcedureExecutionMoment = _procedureExecutionMoment
      ' The array is stored as given, so changing its elements after construction changes what
      ' every later formatter sees.
      Me.__UnformattedObjects = _objects
    End Sub

    Friend ReadOnly Property ___UnformattedMoment() As DateTime
      Get
        Return Me.__UnformattedMoment
      End Get
    End Property

    Friend ReadOnly Property ___UnformattedIdentifier() As Guid
      Get
        Return Me.__UnformattedIdentifier
      End Get
    End Property

    Friend ReadOnly Property ___UnformattedCallingObject() As Object
      Get
        Return Me.__UnformattedCallingObject
      End Get
    End Property

    Friend ReadOnly Property ___UnformattedCallingProcedure() As MethodBase
      Get
        Return Me.__UnformattedCallingProcedure
      End Get
    End Property

    Friend ReadOnly Property ___UnformattedLevel() As Level
      Get
        Return Me.__UnformattedLevel
      End Get
    End Property

    Friend ReadOnly Property ___UnformattedProcedureExecutionMoment() As ProcedureExecutionMoment
      Get
        Return Me.__UnformattedProcedureExecutionMoment
      End Get
    End Property

    ''' <summary>
    ''' The property returns the same array the constructor received, so callers can alter its
    ''' elements despite ReadOnly.
    ''' </summary>
    Friend ReadOnly Property ___UnformattedObjects() As Object()
      Get
        Return Me.__UnformattedObjects
      End Get
    End Property

    Friend Property ___Formatted() As Byte()
      Get
        Return Me.__Formatted
      End Get
      Set(ByVal _value As Byte())
        ' No check is made on the value, and the writer takes its byte count from this array's
        ' Length.
        Me.__Formatted = _value
      End Set
    End Property

  End Class

End Namespace
