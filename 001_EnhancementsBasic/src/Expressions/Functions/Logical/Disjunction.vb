' Defines logical OR over two expression Boolean values, bound to the Or operator. A shared
' constructor creates the single two-parameter signature, which is handed to the base class. Solve
' compares the requested signature against it with Equals before dispatching to the evaluating
' method, and an unmatched signature yields Nothing.
Imports Enhancements.Basic.Expressions.Values


Namespace Expressions.Functions.Logical
<Global.System.Serializable(), Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
Public NotInheritable Class Disjunction

    Inherits Functions.Function

#Region "Static"
    Private Shared __Signatures() As FunctionSignature = Nothing
    Private Shared __SignatureBooleanBoolean As FunctionSignature = Nothing
    Shared Sub New()

        Dim _signatures As New System.Collections.Generic.List(Of Functions.FunctionSignature)

        __SignatureBooleanBoolean = New FunctionSignature({New FunctionSignatureParameter("FirstValue", GetType(Expressions.Values.Boolean)), New FunctionSignatureParameter("SecondValue", GetType(Expressions.Values.Boolean))}, New FunctionSignatureResult(GetType(Expressions.Values.Boolean)))
        _signatures.Add(__SignatureBooleanBoolean)

        __Signatures = _signatures.ToArray

    End Sub
#End Region


    Public Sub New()

        MyBase.New("Disjunction", __Signatures, New Functions.FunctionOperator(GetType(Operators.Or), 600))

    End Sub


    Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues() As Object) As Object

        Dim _returnValue As Object = Nothing

        ' Arguments are read by position, so _parametersValues must hold at least two values in
        ' signature order.
        If _signature.Equals(__SignatureBooleanBoolean) Then _returnValue = __SolveSignatureBooleanBoolean(_parametersValues(0), _parametersValues(1))

        Return _returnValue

    End Function


    Private Function __SolveSignatureBooleanBoolean(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean

        Dim _returnValue As Boolean = Nothing

        Dim _firstvalue_value As Boolean = CType(_firstvalue, Boolean)
        Dim _secondvalue_value As Boolean = CType(_secondvalue, Boolean)

        ' Only two False values give 0, which converts to False on assignment; any other pair
        ' gives 1, so False and True yield True.
        _returnValue = If(_firstvalue_value = False AndAlso _secondvalue_value = False, 0, 1)

        Return _returnValue

    End Function

End Class
End Namespace
