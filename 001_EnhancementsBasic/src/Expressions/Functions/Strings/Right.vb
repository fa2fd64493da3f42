' Expression function that returns the last characters of a string. The shared constructor builds
' its one signature (String, Integer returning String), and the instance constructor registers it
' with the base Function as Right. Solve sends a matching signature to the private solver. The
' solver checks that the requested count lies between 0 and the text's length, returns an empty
' string for 0, and otherwise cuts the tail with String.Substring.
Imports Enhancements.Basic.Expressions.Values
Imports Enhancements.Basic.Assert

Namespace Expressions.Functions.Strings

    ''' <summary>
    ''' A String Function with Signatures that Retrieve Characters from the Right.
    ''' </summary>
    <Global.System.Serializable()>
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class Right
        Inherits Global.Enhancements.Basic.Expressions.Functions.Function

        ''' <summary>
        ''' Shared array handed to every instance. The shared constructor builds it before the first
        ''' instance constructor runs.
        ''' </summary>
        Private Shared __Signatures As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature() = Nothing

        ''' <summary>
        ''' Value, Length : String
        ''' </summary>
        Private Shared __SignatureStringInteger As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature = Nothing
        Shared Sub New()
            Dim _signatures As New Global.System.Collections.Generic.List(Of Global.Enhancements.Basic.Expressions.Functions.FunctionSignature)()
            Dim _signatureParameters As Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter()
            _signatureParameters = {New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("Value", GetType(Global.Enhancements.Basic.Expressions.Values.[String])), New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("Length", GetType(Global.Enhancements.Basic.Expressions.Values.[Integer]))}
            __SignatureStringInteger = New Global.Enhancements.Basic.Expressions.Functions.FunctionSignature(_signatureParameters, New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureResult(GetType(Global.Enhancements.Basic.Expressions.Values.[String])))
            _signatures.Add(__SignatureStringInteger)
            __Signatures = _signatures.ToArray()
        End Sub

        ''' <summary>
        ''' Creates a new String Function with Signatures that Retrieve Characters from the Right.
        ''' </summary>
        Public Sub New()
            MyBase.New("Right", __Signatures, Nothing)
        End Sub

        ''' <summary>
        ''' Solves a given Signature with a Right Substring.
        ''' </summary>
        ''' <returns>The resulting Value.</returns>
        Public Overrides Function Solve(ByVal _signature As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature, ByVal _parametersValues As Object()) As Object
            Dim _returnValue As Object = Nothing
            ' Only the stored signature is handled; any other leaves the result Nothing. Index 0
            ' holds the text and index 1 the count.
            If _signature.Equals(__SignatureStringInteger) Then
                _returnValue = Me.__SolveSignatureStringInteger(_parametersValues(0), _parametersValues(1))
            End If
            Return _returnValue
        End Function

        Private Function __SolveSignatureStringInteger(ByVal _value As Object, ByVal _length As Object) As String
            Dim _valueCasted As String = CStr(_value)
            Dim _lengthCasted As Long = CLng(_length)
            ' Used as a precondition, with flag True and the result ignored. The count must lie
            ' from 0 to the text's length, which keeps the start index computed below from going
            ' negative.
            IsInRange(_lengthCasted, "_lengthCasted", CLng(0), CLng(_valueCasted.Length), True)
            Dim _result As String = Nothing
            ' Here the same helper, with flag False, serves as a test for a count of exactly 0.
            If IsInRange(_lengthCasted, "_lengthCasted", CLng(0), CLng(0), False) Then
                _result = String.Empty
            Else
                ' The start index is the text length minus the count. Example: "Hello" with 3
                ' gives start 5 - 3 = 2 and "llo"; with 5 it gives start 0 and the whole text.
                _result = _valueCasted.Substring(_valueCasted.Length - CInt(_lengthCasted), CInt(_lengthCasted))
            End If
            Return _result
        End Function

    End Class

End Namespace
