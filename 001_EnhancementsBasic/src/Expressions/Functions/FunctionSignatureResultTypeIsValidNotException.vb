' Signals a result type rejected by Value.___AssertIsValidType and keeps the rejected type.
' Because that check returns a Boolean rather than throwing, there is no inner exception to carry.
' ___Throw creates and raises the exception in one step.
Namespace Expressions.Functions
<Serializable(), Global.System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class FunctionSignatureResultTypeIsValidNotException

    Inherits Exception


    Private __Type As Type = Nothing
    Public Property Type() As Type
        Get

            Dim _returnValue As Type = __Type

            Return _returnValue

        End Get
        Private Set(ByVal _value As Type)

            __Type = _value

        End Set
    End Property


    Private Sub New(ByVal _type As Type)

        MyBase.New()

        Me.Type = _type

    End Sub

    Friend Shared Sub ___Throw(ByVal _type As Type)

        Dim _returnValue As New FunctionSignatureResultTypeIsValidNotException(_type)

        Throw _returnValue

    End Sub

End Class
End Namespace
