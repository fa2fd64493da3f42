' Holds one named, typed parameter of a function signature; both values are validated once, in the
' constructor, through private setters.
Namespace Expressions.Functions
<Global.System.Serializable(), Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class FunctionSignatureParameter

    Private __Name As String = Nothing
    Public Property Name() As String
        Get

            Dim _returnValue As String = __Name

            Return _returnValue

        End Get
        Private Set(ByVal _value As String)

            Try

                ' An invalid identifier is rethrown as
                ' FunctionSignatureParameterNameIsValidNotException, with the cause kept as the
                ' inner exception.
                ___Identifiers.AssertIsValid(_value, True)

            Catch _exception As System.Exception

                FunctionSignatureParameterNameIsValidNotException.___Throw(_value, _exception)

            End Try

            __Name = _value

        End Set
    End Property

    Private __Type As Type = Nothing
    Public Property Type() As Type
        Get

            Dim _returnValue As Type = __Type

            Return _returnValue

        End Get
        Private Set(ByVal _value As Type)

            ' Value.___AssertIsValidType reports through its Boolean result, so the type exception
            ' carries no inner exception.
            If Not Expressions.Values.Value.___AssertIsValidType(_value) Then FunctionSignatureParameterTypeIsValidNotException.___Throw(_value)

            __Type = _value

        End Set
    End Property


    Public Sub New(ByVal _name As String, ByVal _type As Type)

        ' Name is set first, so a parameter with both a bad name and a bad type reports the name.
        Me.Name = _name
        Me.Type = _type

    End Sub

End Class
End Namespace
