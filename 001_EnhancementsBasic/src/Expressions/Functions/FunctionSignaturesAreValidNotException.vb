' Carries a set of function signatures judged invalid, together with the cause as the inner
' exception.
Namespace Expressions.Functions
<Serializable(), Global.System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class FunctionSignaturesAreValidNotException

    Inherits Exception


    ''' <summary>
    ''' Unlike the parameter exception, this field starts as Nothing, so Signatures stays Nothing if
    ''' ___Throw is given Nothing.
    ''' </summary>
    Private __Signatures() As FunctionSignature = Nothing
    Public Property Signatures() As FunctionSignature()
        Get

            Dim _returnValue() As FunctionSignature = __Signatures

            Return _returnValue

        End Get
        Private Set(ByVal _value() As FunctionSignature)

            __Signatures = _value

        End Set
    End Property


    Private Sub New(ByVal _signatures() As FunctionSignature, ByVal _innerException As System.Exception)

        MyBase.New(_innerException)

        Me.Signatures = _signatures

    End Sub

    ''' <summary>
    ''' Builds and throws in one step; the constructor is private, so this is the only way to create
    ''' the exception.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _signatures() As FunctionSignature, ByVal _innerException As System.Exception)

        Dim _returnValue As New FunctionSignaturesAreValidNotException(_signatures, _innerException)

        Throw _returnValue

    End Sub

End Class
End Namespace
