Namespace Logging

	''' <summary>This enumeration defines the message levels for the logging framework.</summary>
	Public Enum Level As Integer

		''' <summary>This level is to turn Logging of.</summary>
		Off

		''' <summary>This level is to report severe exceptions and errors.</summary>
		[Error]

		''' <summary>This level is to report potential problems and to be immediately
		''' handled by the application.</summary>
		Warning

		''' <summary>This level is to report events of all logging levels, except for 'Off'
		''' or 'Fine' in the code the application is running it.</summary>
		Normal

		''' <summary>This level is to report general informative messages about the application.</summary>
		Fine

		''' <summary>This level is to report informative messages which are more verbose than debug messages.</summary>
		Finer

		''' <summary>This level is to report a High level of details off verbosity off all events.</summary>
		Finest

	End Enum

End Namespace
