' Expression function that reports whether a whole text reads as a Values.Boolean. The shared
' constructor builds its one signature (String returning Boolean) and keeps it in a Friend field,
' where other code in the assembly can reach it. The instance constructor registers the signature
' array with the base Function as IsBoolean. Solve sends a matching call to the private solver,
' which runs Values.Boolean.TryParse on the text. The solver returns True only when parsing
' succeeds and the parsed part is as long as the text.
Imports Enhancements.Basic.Expressions.Values
Imports Enhancements.Basic.Assert

Namespace Expressions.Functions.TypeInference

    ''' <summary>
    ''' A TypeInference Function with Signatures that Try Parsing of Values of Boolean Type.
    ''' </summary>
    <Global.System.Serializable()>
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class IsBoolean
        Inherits Global.Enhancements.Basic.Expressions.Functions.Function

        Private Shared __Signatures As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature() = Nothing

        ''' <summary>
        ''' Value : Boolean
        ''' </summary>
        Friend Shared ___SignatureString As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature = Nothing
        Shared Sub New()
            Dim _signatures As New Global.System.Collections.Generic.List(Of Global.Enhancements.Basic.Expressions.Functions.FunctionSignature)()
            Dim _signatureParameters As Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter()
            _signatureParameters = {New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("Value", GetType(Global.Enhancements.Basic.Expressions.Values.[String]))}
            ___SignatureString = New Global.Enhancements.Basic.Expressions.Functions.FunctionSignature(_signatureParameters, New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureResult(GetType(Global.Enhancements.Basic.Expressions.Values.[Boolean])))
            _signatures.Add(___SignatureString)
            __Signatures = _signatures.ToArray()
        End Sub

        ''' <summary>
        ''' Creates a new TypeInference Function with Signatures that Try Parsing of Values of Boolean Type.
        ''' </summary>
        Public Sub New()
            MyBase.New("IsBoolean", __Signatures, Nothing)
        End Sub

        ''' <summary>
        ''' Solves a given Signature with a Try Parsing of a Value of Boolean Type.
        ''' </summary>
        ''' <returns>The resulting Value.</returns>
        Public Overrides Function Solve(ByVal _signature As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature, ByVal _parametersValues As Object()) As Object
            Dim _returnValue As Object = Nothing
            ' Any other signature leaves the result Nothing.
            If _signature.Equals(___SignatureString) Then
                _returnValue = Me.__SolveSignatureString(_parametersValues(0))
            End If
            Return _returnValue
        End Function

        Private Function __SolveSignatureString(ByVal _value As Object) As Boolean
            Dim _valueCasted As String = CStr(_value)
            Dim __tryParseResult As Global.Enhancements.Basic.Expressions.Values.[Boolean] = Nothing
            ' The parsed value comes back through the ByRef third argument and is read only when
            ' this call returns True.
            Dim _tryParseReturnValue As Boolean = Global.Enhancements.Basic.Expressions.Values.[Boolean].TryParse(_valueCasted, 0, __tryParseResult)
            Dim _result As Boolean = Nothing
            If IsTrue(_tryParseReturnValue, "_tryParseReturnValue", False) Then
                ' True only when the length of the parsed value's ExpressionPart equals the text's
                ' length, so a parse that took fewer characters than the text holds gives False.
                ' Example: a text of length 6 with an ExpressionPart of length 4 gives False.
                _result = IsInRange(__tryParseResult.ExpressionPart.Length, "_tryParseResult.ExpressionPart.Length", _valueCasted.Length, _valueCasted.Length, False)
            Else
                _result = False
            End If
            Return _result
        End Function

    End Class

End Namespace
