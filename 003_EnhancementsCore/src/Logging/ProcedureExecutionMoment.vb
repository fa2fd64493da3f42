Namespace Logging

	''' <summary>This enumeration is used to define bit flags for defining when information off
	''' about procesure execution should be logged.</summary>
	Public Enum ProcedureExecutionMoment As Integer

		''' <summary>Information about the execution of the procesure must not be logged.</summary>
		Unspecified

		'0
		''' <summary>Information about the entering of the procesure should be logged.</summary>
		Entering

		'1
		''' <summary>Information about the exiting of the procesure should be logged.</summary>
		Exiting

		'2
		''' <summary>Information about the entering and exiting of the procesure should be logged.</summary>
		EnteringAndExiting

		'3
		''' <summary>Information about the execution of the procesure should be logged.</summary>
		Executing

		'4
		''' <summary>The procedure is being entered, before its arguments are checked.</summary>
		Enter

		'5
		''' <summary>The arguments were checked and the body of the procedure is about to run.</summary>
		BeforeBody

		'6
		''' <summary>The procedure is being exited.</summary>
		[Exit]

		'7
	End Enum

End Namespace
