' Declares the handler signature taking a sender object and ExceptionOccurredEventArgs.
Imports Enhancements.Core.Logging
Imports Enhancements.Core.Diagnostics

Namespace Logging

	Public Delegate Sub ExceptionOccurredEventHandler( _
	  ByVal _object As Object, _
	  ByVal _arguments As ExceptionOccurredEventArgs )

End Namespace
