' Wraps any failure raised while validating a signature's parameter list, keeping the rejected
' array and the original cause as the inner exception.
Namespace Expressions.Functions
<Serializable(), Global.System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class FunctionSignatureParametersAreValidNotException

    Inherits Exception


    Private __Parameters() As FunctionSignatureParameter = New FunctionSignatureParameter() {}
    Public Property Parameters() As FunctionSignatureParameter()
        Get

            Dim _returnValue() As FunctionSignatureParameter = __Parameters

            Return _returnValue

        End Get
        Private Set(ByVal _value() As FunctionSignatureParameter)

            __Parameters = _value

        End Set
    End Property


    ''' <summary>
    ''' The array is stored as given and may be Nothing, since a null list is one of the failures
    ''' this exception reports.
    ''' </summary>
    Private Sub New(ByVal _parameters() As FunctionSignatureParameter, ByVal _innerException As System.Exception)

        MyBase.New(_innerException)

        Me.Parameters = _parameters

    End Sub

    ''' <summary>
    ''' Sole factory for this exception; it builds and throws in one step.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _parameters() As FunctionSignatureParameter, ByVal _innerException As System.Exception)

        Dim _returnValue As New FunctionSignatureParametersAreValidNotException(_parameters, _innerException)

        Throw _returnValue

    End Sub

End Class
End Namespace
