' Holds the result type of a function signature. The type is set once in the constructor and must
' pass Value.___AssertIsValidType; otherwise FunctionSignatureResultTypeIsValidNotException is
' thrown.
Namespace Expressions.Functions
<Global.System.Serializable(), Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class FunctionSignatureResult

    Private __Type As Type = Nothing
    Public Property Type() As Type
        Get

            Dim _returnValue As Type = __Type

            Return _returnValue

        End Get
        Private Set(ByVal _value As Type)

            If Not Expressions.Values.Value.___AssertIsValidType(_value) Then FunctionSignatureResultTypeIsValidNotException.___Throw(_value)

            __Type = _value

        End Set
    End Property

    Public Sub New(ByVal _type As Type)

        Me.Type = _type

    End Sub

End Class
End Namespace
