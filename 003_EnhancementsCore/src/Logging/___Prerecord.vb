' Groups the values describing one logging call: the member, its Level, the
' ProcedureExecutionMoment, the calling object and extra objects. Every setter is private, so only
' the constructor assigns them, and the rest of the assembly reads them through Friend getters.
' The field defaults apply only until the constructor overwrites all five.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Reflection

Namespace Logging

  Friend NotInheritable Class ___Prerecord

#Region " Fields "

    Private __Procedure As MemberInfo = Nothing

    Private __Level As Level = Enhancements.Core.Logging.Level.Off

    Private __ProcedureExecutionMoment As ProcedureExecutionMoment = ProcedureExecutionMoment.Unspecified

    Private __CallingObject As Object = Nothing

    ''' <summary>
    ''' Starts as an empty array rather than Nothing. The constructor replaces it with the
    ''' ParamArray, which Visual Basic passes as an empty array when no extra arguments are given.
    ''' </summary>
    Private __Objects As Object() = CType(Array.CreateInstance(GetType(Object), 0), Object())

#End Region

#Region " Constructor "

    Friend Sub New(ByVal _procedure As MemberInfo, ByVal _level As Level, _
            ByVal _procedureExecutionMoment As ProcedureExecutionMoment, ByVal _callingObject As Object, ParamArray ByVal _objects As Object())

      Me.___Procedure = _procedure
      Me.___Level = _level
      Me.___ProcedureExecutionMoment = _procedureExecutionMoment
      Me.___CallingObject = _callingObject
      ' The array reference is kept, not copied, so later changes to an array the caller passed in
      ' show here too.
      Me.___Objects = _objects
    End Sub

#End Region

#Region " Properties "

    Friend Property ___Procedure() As MemberInfo
      Get
        Return Me.__Procedure
      End Get
      Private Set(ByVal _value As MemberInfo)
        Me.__Procedure = _value
      End Set
    End Property

    Friend Property ___Level() As Level
      Get
        Return Me.__Level
      End Get
      Private Set(ByVal _value As Level)
        Me.__Level = _value
      End Set
    End Property

    Friend Property ___ProcedureExecutionMoment() As ProcedureExecutionMoment
      Get
        Return Me.__ProcedureExecutionMoment
      End Get
      Private Set(ByVal _value As ProcedureExecutionMoment)
        Me.__ProcedureExecutionMoment = _value
      End Set
    End Property

    Friend Property ___CallingObject() As Object
      Get
        Return Me.__CallingObject
      End Get
      Private Set(ByVal _value As Object)
        Me.__CallingObject = _value
      End Set
    End Property

    Friend Property ___Objects() As Object()
      Get
        Return Me.__Objects
      End Get
      Private Set(ByVal _value As Object())
        Me.__Objects = _value
      End Set
    End Property

#End Region

  End Class

End Namespace
