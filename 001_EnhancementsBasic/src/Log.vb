Imports System
Imports System.Reflection
Imports Enhancements.Core
Imports Enhancements.Core.Logging


#Disable Warning BC42304 ' XML comment tag 'paramref' does not have a matching parameter on 'Enhancements.Basic.___LogWrapper.Instance.Property.Get.MultiLine.Exit.Write(System.Reflection.MethodBase, Object, Object, Object())'.

''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
<System.Diagnostics.DebuggerStepThrough()> _
Friend NotInheritable Class ___LogWrapper

  ''' <summary>
  ''' Every class in this tree has only a private constructor and Shared members, so none of them
  ''' can be created or inherited. The nesting only spells out the call site, as in
  ''' ___LogWrapper.Instance.Function.MultiLine.Exit.Write, and DebuggerStepThrough makes the
  ''' debugger step over these wrappers instead of into them.
  ''' </summary>
  Private Sub New()
  End Sub

  ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
  <System.Diagnostics.DebuggerStepThrough()> _
  Friend NotInheritable Class [Shared]

    ''' <summary>
    ''' Members under Shared call only the *Shared methods of Logs and never take an object to
    ''' log, because a Shared procedure has no Me to pass.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend NotInheritable Class Constructor

      ''' <summary>
      ''' Neither writer here takes caller arguments. This matches the rule in Visual Basic that a
      ''' Shared Sub New cannot declare parameters.
      ''' </summary>
      Private Sub New()
      End Sub

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class SingleLine

        ''' <summary>
        ''' A SingleLine writer records the whole call as one Enter record at normal level.
        ''' MultiLine uses a pair instead: a finest BeforeBody record and a normal Exit record.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        Friend Shared Sub Write(ByVal _procedure As MethodBase)
          ' No value array is passed at all, only the procedure and the Enter moment.
          Call Logs.WriteNormalShared(_procedure, 
            ProcedureExecutionMoment.Enter
            )
        End Sub

      End Class 'SingleLine

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class MultiLine

        ''' <summary>
        ''' In each MultiLine pair, the Exit record carries at least everything its Entry record
        ''' did. An Exit record therefore stands on its own when read without its Entry.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class Entry

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase)
            ' BeforeBody is logged through the finest-level writer. Called first in the body,
            ' its record comes before anything the body itself writes.
            Call Logs.WriteFinestShared(_procedure, 
              ProcedureExecutionMoment.BeforeBody
              )
          End Sub

        End Class 'Entry

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class [Exit]

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal ParamArray _sharedObjects() As Object)
            ' _sharedObjects is passed to Logs in the same position that the argument array
            ' takes in the other Exit writers.
            Call Logs.WriteNormalShared(_procedure,
              ProcedureExecutionMoment.Exit,
              _sharedObjects
              )
          End Sub

        End Class 'Exit

      End Class 'MultiLine

    End Class 'Constructor

    ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend NotInheritable Class Subprocedure

      ''' <summary>
      ''' Subprocedure writers have no return value slot. Their Entry and Exit signatures are
      ''' identical and differ only in moment and level.
      ''' </summary>
      Private Sub New()
      End Sub

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class SingleLine

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal ParamArray _arguments() As Object)
          ' Because the last parameter is a ParamArray, Visual Basic passes a single Object()
          ' argument through as the whole list rather than as one element. A lone Nothing
          ' arrives as a Nothing array rather than a one-element array. To log such a value as a
          ' single argument, wrap it in New Object() {...}.
          Call Logs.WriteNormalShared(_procedure, 
            ProcedureExecutionMoment.Enter,
            _arguments
            )
        End Sub

      End Class 'SingleLine

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class MultiLine

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class Entry

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal ParamArray _arguments() As Object)
            ' Same argument list as SingleLine, but recorded as BeforeBody through the
            ' finest-level writer.
            Call Logs.WriteFinestShared(_procedure,
              ProcedureExecutionMoment.BeforeBody,
              _arguments
              )
          End Sub

        End Class 'Entry

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class [Exit]

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal ParamArray _arguments() As Object)
              ' Exit repeats the arguments given to Entry, so the normal-level record is
              ' complete without the finest one.
              Call Logs.WriteNormalShared(_procedure,
                ProcedureExecutionMoment.Exit,
                _arguments
                )
          End Sub

        End Class 'Exit

      End Class 'MultiLine

    End Class 'Subprocedure

    ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend NotInheritable Class [Function]

      ''' <summary>
      ''' _returnValue comes before the arguments because a ParamArray must be the last parameter.
      ''' Callers pass the result first, then the procedure's arguments.
      ''' </summary>
      Private Sub New()
      End Sub

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class SingleLine

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _returnValue As Object, ByVal ParamArray _arguments() As Object)
          ' The single-line form sends the return value along with the Enter moment. It needs
          ' the result as a parameter, so it can only be called after the result exists.
          Call Logs.WriteNormalShared(_procedure,
            ProcedureExecutionMoment.Enter,
            _returnValue, _arguments
            )
        End Sub

      End Class 'SingleLine

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class MultiLine

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class Entry

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal ParamArray _arguments() As Object)
            ' No return value exists before the body runs, so Entry takes only the arguments.
            Call Logs.WriteFinestShared(_procedure,
              ProcedureExecutionMoment.BeforeBody,
              _arguments
              )
          End Sub

        End Class 'Entry

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class [Exit]

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _returnValue As Object, ByVal ParamArray _arguments() As Object)
            ' The arguments here are read when Exit.Write is called. Any argument the body
            ' reassigned therefore appears with its final value, not the one it had on entry.
            Call Logs.WriteNormalShared(_procedure,
              ProcedureExecutionMoment.Exit,
              _returnValue, _arguments
              )
          End Sub

        End Class 'Exit

      End Class 'MultiLine

    End Class 'Function

    ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend NotInheritable Class [Property]

      ''' <summary>
      ''' Property writers take _indexers in place of arguments. These are the index values of a
      ''' parameterized property, and an empty array when the caller passes none.
      ''' </summary>
      Private Sub New()
      End Sub

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class [Get]

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class SingleLine

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _returnValue As Object, ByVal ParamArray _indexers() As Object)
            ' The value being returned is required, so this can only be called once the getter
            ' holds it.
            Call Logs.WriteNormalShared(_procedure,
              ProcedureExecutionMoment.Enter,
              _returnValue, _indexers
              )
          End Sub

        End Class 'SingleLine

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class MultiLine

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          <System.Diagnostics.DebuggerStepThrough()> _
          Friend NotInheritable Class Entry

            Private Sub New()
            End Sub

            ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
            Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal ParamArray _indexers() As Object)
              ' Before the getter body runs there is no value yet, only the indexers.
              Call Logs.WriteFinestShared(_procedure,
                ProcedureExecutionMoment.BeforeBody,
                _indexers
                )
            End Sub

          End Class 'Entry

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          <System.Diagnostics.DebuggerStepThrough()> _
          Friend NotInheritable Class [Exit]

            Private Sub New()
            End Sub

            ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
            Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _returnValue As Object, ByVal ParamArray _indexers() As Object)
              Call Logs.WriteNormalShared(_procedure,
                ProcedureExecutionMoment.Exit,
                _returnValue, _indexers
                )
            End Sub

          End Class 'Exit

        End Class 'MultiLine

      End Class 'Get

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class [Set]

        ''' <summary>
        ''' Setters take the incoming _value ahead of the indexers, again because the ParamArray
        ''' has to come last.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class MultiLine

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          <System.Diagnostics.DebuggerStepThrough()> _
          Friend NotInheritable Class Entry

            Private Sub New()
            End Sub

            ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
            Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _value As Object, ByVal ParamArray _indexers() As Object)
              ' Entry logs the value about to be assigned, at finest level, before the setter
              ' body runs.
              Call Logs.WriteFinestShared(_procedure,
                ProcedureExecutionMoment.BeforeBody,
                _value, _indexers
                )
            End Sub

          End Class 'Entry

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          <System.Diagnostics.DebuggerStepThrough()> _
          Friend NotInheritable Class [Exit]

            Private Sub New()
            End Sub

            ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
            Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _valueAfter As Object, ByVal _value As Object, ByVal ParamArray _indexers() As Object)
              ' Exit takes _valueAfter first and the incoming _value second. Both are Object and
              ' positional, so swapping them at a call site still compiles and attaches each
              ' value to the wrong slot in the record.
              Call Logs.WriteNormalShared(_procedure,
                ProcedureExecutionMoment.Exit,
                _valueAfter, _value, _indexers
                )
            End Sub

          End Class 'Exit

        End Class 'MultiLine

      End Class 'Set

    End Class 'Property

    ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend NotInheritable Class ExceptionThrower

      ''' <summary>
      ''' This is the only group in the tree that calls WriteErrorShared; every other Exit writer
      ''' goes to a normal-level method.
      ''' </summary>
      Private Sub New()
      End Sub

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class MultiLine

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class Entry

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal ParamArray _arguments() As Object)
            ' Entry stays at finest level, as in the other groups. Only the Exit record, which
            ' carries the exception, goes to the error-level writer.
            Call Logs.WriteFinestShared(_procedure,
              ProcedureExecutionMoment.BeforeBody,
              _arguments
              )
          End Sub

        End Class 'Entry

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class [Exit]

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _exception As Exception, ByVal ParamArray _arguments() As Object)
            ' The exception and arguments go to the error-level writer, and the moment is still
            ' Exit, so the record reads as the way the procedure left. This method has no Throw
            ' of its own, so throwing or rethrowing remains the caller's job.
            Call Logs.WriteErrorShared(_procedure,
              ProcedureExecutionMoment.Exit,
              _exception, _arguments
              )
          End Sub

        End Class 'Exit

      End Class 'MultiLine

    End Class 'ExceptionThrower

  End Class 'Shared

  ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
  <System.Diagnostics.DebuggerStepThrough()> _
  Friend NotInheritable Class Instance

    ''' <summary>
    ''' Instance writers put _me ahead of every other value and call the non-Shared methods of
    ''' Logs. Otherwise their signatures match the Shared groups one for one.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend NotInheritable Class Constructor

      Private Sub New()
      End Sub

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class SingleLine

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal ParamArray _arguments() As Object)
          ' Nothing in the signature ties _me to _procedure. The caller must pass the Me of the
          ' procedure being logged, or the record pairs that procedure with another object.
          Call Logs.WriteNormal(_procedure,
            ProcedureExecutionMoment.Enter,
            _me, _arguments
            )
        End Sub

      End Class 'SingleLine

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class MultiLine

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class Entry

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal ParamArray _arguments() As Object)
            ' Entry for an instance constructor goes to the finest-level writer with _me and the
            ' arguments, like every other MultiLine Entry.
            Call Logs.WriteFinest(_procedure,
                ProcedureExecutionMoment.BeforeBody,
                _me, _arguments
                )
          End Sub

        End Class 'Entry

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class [Exit]

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal ParamArray _arguments() As Object)
            Call Logs.WriteNormal(_procedure,
              ProcedureExecutionMoment.Exit,
              _me, _arguments
              )
          End Sub

        End Class 'Exit

      End Class 'MultiLine

    End Class 'Constructor

    ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend NotInheritable Class Subprocedure

      Private Sub New()
      End Sub

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class SingleLine

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal ParamArray _arguments() As Object)
          Call Logs.WriteNormal(_procedure,
            ProcedureExecutionMoment.Enter,
            _me, _arguments
            )
        End Sub

      End Class 'SingleLine

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class MultiLine

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class Entry

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal ParamArray _arguments() As Object)
            Call Logs.WriteFinest(_procedure,
                ProcedureExecutionMoment.BeforeBody,
                _me, _arguments
                )
          End Sub

        End Class 'Entry

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class [Exit]

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal ParamArray _arguments() As Object)
            Call Logs.WriteNormal(_procedure,
                ProcedureExecutionMoment.Exit,
                _me, _arguments
                )
          End Sub

        End Class 'Exit

      End Class 'MultiLine

    End Class 'Subprocedure

    ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend NotInheritable Class [Function]

      ''' <summary>
      ''' Instance function writers mirror the Shared ones, with _me inserted first.
      ''' </summary>
      Private Sub New()
      End Sub

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class SingleLine

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal _returnValue As Object, ByVal ParamArray _arguments() As Object)
          ' The order handed to Logs is _me, _returnValue, then the arguments. Logs receives
          ' them positionally, so this order is what tells the record which value is which.
          Call Logs.WriteNormal(_procedure,
            ProcedureExecutionMoment.Enter,
            _me, _returnValue, _arguments
            )
        End Sub

      End Class 'SingleLine

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class MultiLine

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class Entry

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal ParamArray _arguments() As Object)
            ' As in the Shared form, Entry has no return value to pass, only _me and the
            ' arguments.
            Call Logs.WriteFinest(_procedure,
                ProcedureExecutionMoment.BeforeBody,
                _me, _arguments
                )
          End Sub

        End Class 'Entry

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class [Exit]

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal _returnValue As Object, ByVal ParamArray _arguments() As Object)
            Call Logs.WriteNormal(_procedure,
                ProcedureExecutionMoment.Exit,
                _me, _returnValue, _arguments
                )
          End Sub

        End Class 'Exit

      End Class 'MultiLine

    End Class 'Function

    ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Friend NotInheritable Class [Property]

      ''' <summary>
      ''' Instance property writers mirror the Shared ones, with _me inserted first and _indexers
      ''' still last.
      ''' </summary>
      Private Sub New()
      End Sub

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class [Get]

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class SingleLine

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal _returnValue As Object, ByVal ParamArray _indexers() As Object)
            ' A getter's single-line form needs both the object and the value it is returning,
            ' so it runs after the getter has produced that value.
            Call Logs.WriteNormal(_procedure,
                ProcedureExecutionMoment.Enter,
                _me, _returnValue, _indexers
                )
          End Sub

        End Class 'SingleLine

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class MultiLine

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          <System.Diagnostics.DebuggerStepThrough()> _
          Friend NotInheritable Class Entry

            Private Sub New()
            End Sub

            ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
            Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal ParamArray _indexers() As Object)
              Call Logs.WriteFinest(_procedure,
                  ProcedureExecutionMoment.BeforeBody,
                  _me, _indexers
                  )
            End Sub

          End Class 'Entry

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          <System.Diagnostics.DebuggerStepThrough()> _
          Friend NotInheritable Class [Exit]

            Private Sub New()
            End Sub

            ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
            Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal _returnValue As Object, ByVal ParamArray _indexers() As Object)
              Call Logs.WriteNormal(_procedure,
                  ProcedureExecutionMoment.Exit,
                  _me, _returnValue, _indexers
                  )
            End Sub

          End Class 'Exit

        End Class 'MultiLine

      End Class 'Get

      ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
      <System.Diagnostics.DebuggerStepThrough()> _
      Friend NotInheritable Class [Set]

        Private Sub New()
        End Sub

        ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
        <System.Diagnostics.DebuggerStepThrough()> _
        Friend NotInheritable Class MultiLine

          Private Sub New()
          End Sub

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          <System.Diagnostics.DebuggerStepThrough()> _
          Friend NotInheritable Class Entry

            Private Sub New()
            End Sub

            ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
            Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal _value As Object, ByVal ParamArray _indexers() As Object)
              ' The value being assigned follows _me and precedes the indexers. It is logged at
              ' finest level before the setter stores it.
              Call Logs.WriteFinest(_procedure,
                  ProcedureExecutionMoment.BeforeBody,
                  _me, _value, _indexers
                  )
            End Sub

          End Class 'Entry

          ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
          <System.Diagnostics.DebuggerStepThrough()> _
          Friend NotInheritable Class [Exit]

            Private Sub New()
            End Sub

            ''' <remarks>This class provides a subset of the members of <see cref="Log"/> for internal use only.</remarks>
            Friend Shared Sub Write(ByVal _procedure As MethodBase, ByVal _me As Object, ByVal _valueAfter As Object, ByVal _value As Object, ByVal ParamArray _indexers() As Object)
              ' Same order as the Shared setter Exit with _me in front: _me, _valueAfter,
              ' _value, then the indexers. All four are Object, so a transposed call site still
              ' compiles.
              Call Logs.WriteNormal(_procedure,
                  ProcedureExecutionMoment.Exit,
                  _me, _valueAfter, _value, _indexers
                  )
            End Sub

          End Class 'Exit

        End Class 'MultiLine

      End Class 'Set

    End Class 'Property

  End Class 'Instance

End Class '___LogWrapper
