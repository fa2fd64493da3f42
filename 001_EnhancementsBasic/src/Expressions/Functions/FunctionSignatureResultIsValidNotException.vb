' Wraps the failure raised when a signature is given an invalid result, keeping that result
' (possibly Nothing) and the original cause as the inner exception.
Namespace Expressions.Functions
<Serializable(), Global.System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class FunctionSignatureResultIsValidNotException

    Inherits Exception


    Private __Result As FunctionSignatureResult = Nothing
    Public Property Result() As FunctionSignatureResult
        Get

            Dim _returnValue As FunctionSignatureResult = __Result

            Return _returnValue

        End Get
        Private Set(ByVal _value As FunctionSignatureResult)

            __Result = _value

        End Set
    End Property


    Private Sub New(ByVal _result As FunctionSignatureResult, ByVal _innerException As System.Exception)

        MyBase.New(_innerException)

        Me.Result = _result

    End Sub

    ''' <summary>
    ''' The only way to create this exception; it throws immediately, so the stored result is never
    ''' changed afterwards.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _result As FunctionSignatureResult, ByVal _innerException As System.Exception)

        Dim _returnValue As New FunctionSignatureResultIsValidNotException(_result, _innerException)

        Throw _returnValue

    End Sub

End Class
End Namespace
