' Defines logical negation over the expression Boolean value type, bound to the Not operator. The
' shared constructor builds the single signature before any instance exists. Solve uses Equals on
' that signature to choose the implementation.
Imports Enhancements.Basic.Expressions.Values


Namespace Expressions.Functions.Logical
<Global.System.Serializable(), Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class Complement

    Inherits Functions.Function

#Region "Static"
    Private Shared __Signatures() As FunctionSignature = Nothing
    Private Shared __SignatureBoolean As FunctionSignature = Nothing
    Shared Sub New()

        Dim _signatures As New System.Collections.Generic.List(Of Functions.FunctionSignature)

        __SignatureBoolean = New FunctionSignature({New FunctionSignatureParameter("Value", GetType(Expressions.Values.Boolean))}, New FunctionSignatureResult(GetType(Expressions.Values.Boolean)))
        _signatures.Add(__SignatureBoolean)

        __Signatures = _signatures.ToArray

    End Sub
#End Region


    Public Sub New()

        MyBase.New("Complement", __Signatures, New Functions.FunctionOperator(GetType(Operators.Not), 700))

    End Sub


    Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues() As Object) As Object

        Dim _returnValue As Object = Nothing

        ' A signature with different parameter types leaves the result Nothing instead of raising
        ' an error.
        If _signature.Equals(__SignatureBoolean) Then _returnValue = __SolveSignatureBoolean(_parametersValues(0))

        Return _returnValue

    End Function


    Private Function __SolveSignatureBoolean(ByVal _value As Object) As Boolean

        Dim _returnValue As Boolean = Nothing

        ' CType converts the raw argument value; a value that cannot be converted to Boolean
        ' throws here.
        Dim _value_value As Boolean = CType(_value, Boolean)

        _returnValue = Not _value_value

        Return _returnValue

    End Function

End Class
End Namespace
