' Signals a parameter name that failed identifier validation, keeping the rejected name and the
' validation failure as the inner exception. Instances are made only by ___Throw, which throws
' them at once, so the name is set exactly once.
Namespace Expressions.Functions
<Serializable(), Global.System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class FunctionSignatureParameterNameIsValidNotException

    Inherits Exception


    Private __Name As String = Nothing
    Public Property Name() As String
        Get

            Dim _returnValue As String = __Name

            Return _returnValue

        End Get
        Private Set(ByVal _value As String)

            __Name = _value

        End Set
    End Property


    Private Sub New(ByVal _name As String, ByVal _innerException As System.Exception)

        MyBase.New(_innerException)

        Me.Name = _name

    End Sub

    Friend Shared Sub ___Throw(ByVal _name As String, ByVal _innerException As System.Exception)

        Dim _returnValue As New FunctionSignatureParameterNameIsValidNotException(_name, _innerException)

        Throw _returnValue

    End Sub

End Class
End Namespace
