' Expression function that extracts part of a string through two overloads: from a start index to
' the end, or from a start index to an inclusive end index. The shared constructor builds both
' signatures, in that order, into one shared array. The instance constructor hands that array to
' the base Function under the name Substring. Solve compares the given signature with each stored
' one and calls the matching solver. The solvers convert their arguments to Long and then to Int32
' for String.Substring, and do no range checks of their own.
Imports Enhancements.Basic.Expressions.Values
Imports Enhancements.Basic.Assert

Namespace Expressions.Functions.Strings

    ''' <summary>
    ''' A String Function with Signatures that Retrieve Characters and Substrings.
    ''' </summary>
    <Global.System.Serializable()>
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class Substring
        Inherits Global.Enhancements.Basic.Expressions.Functions.Function

        ''' <summary>
        ''' Holds both signatures, built once by the shared constructor and passed to every
        ''' instance.
        ''' </summary>
        Private Shared __Signatures As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature() = Nothing

        ''' <summary>
        ''' Value, Start : String
        ''' </summary>
        Private Shared __SignatureStringInteger As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature = Nothing

        ''' <summary>
        ''' Value, Start, End : String
        ''' </summary>
        Private Shared __SignatureStringIntegerInteger As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature = Nothing
        ''' <summary>
        ''' _signatureParameters is reused. The first array is passed to the first signature before
        ''' the variable is pointed at a new three-element array, and that reassignment leaves the
        ''' array already passed unchanged.
        ''' </summary>
        Shared Sub New()
            Dim _signatures As New Global.System.Collections.Generic.List(Of Global.Enhancements.Basic.Expressions.Functions.FunctionSignature)()
            Dim _signatureParameters As Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter()
            _signatureParameters = {New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("Value", GetType(Global.Enhancements.Basic.Expressions.Values.[String])), New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("Start", GetType(Global.Enhancements.Basic.Expressions.Values.[Integer]))}
            __SignatureStringInteger = New Global.Enhancements.Basic.Expressions.Functions.FunctionSignature(_signatureParameters, New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureResult(GetType(Global.Enhancements.Basic.Expressions.Values.[String])))
            _signatures.Add(__SignatureStringInteger)
            _signatureParameters = {New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("Value", GetType(Global.Enhancements.Basic.Expressions.Values.[String])), New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("Start", GetType(Global.Enhancements.Basic.Expressions.Values.[Integer])), New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("End", GetType(Global.Enhancements.Basic.Expressions.Values.[Integer]))}
            __SignatureStringIntegerInteger = New Global.Enhancements.Basic.Expressions.Functions.FunctionSignature(_signatureParameters, New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureResult(GetType(Global.Enhancements.Basic.Expressions.Values.[String])))
            _signatures.Add(__SignatureStringIntegerInteger)
            __Signatures = _signatures.ToArray()
        End Sub

        ''' <summary>
        ''' Creates a new String Function with Signatures that Retrieve Characters and Substrings.
        ''' </summary>
        Public Sub New()
            MyBase.New("Substring", __Signatures, Nothing)
        End Sub

        ''' <summary>
        ''' Solves a given Signature with a Substring.
        ''' </summary>
        ''' <returns>The resulting Value.</returns>
        Public Overrides Function Solve(ByVal _signature As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature, ByVal _parametersValues As Object()) As Object
            Dim _returnValue As Object = Nothing
            ' Signatures are checked in order, and an unmatched one returns Nothing. The
            ' two-argument solver reads indexes 0 and 1, the three-argument one indexes 0 to 2.
            If _signature.Equals(__SignatureStringInteger) Then
                _returnValue = Me.__SolveSignatureStringInteger(_parametersValues(0), _parametersValues(1))
            ElseIf _signature.Equals(__SignatureStringIntegerInteger) Then
                _returnValue = Me.__SolveSignatureStringIntegerInteger(_parametersValues(0), _parametersValues(1), _parametersValues(2))
            End If
            Return _returnValue
        End Function

        Private Function __SolveSignatureStringInteger(ByVal _value As Object, ByVal _start As Object) As String
            Dim _valueCasted As String = CStr(_value)
            Dim _startCasted As Long = CLng(_start)
            ' Start is zero-based. A start equal to the length gives an empty string, while a
            ' negative start or one beyond the length makes String.Substring throw
            ' ArgumentOutOfRangeException. Example: "Hello", 1 gives "ello".
            Dim _result As String = _valueCasted.Substring(CInt(_startCasted))
            Return _result
        End Function

        Private Function __SolveSignatureStringIntegerInteger(ByVal _value As Object, ByVal _start As Object, ByVal _end As Object) As String
            Dim _valueCasted As String = CStr(_value)
            Dim _startCasted As Long = CLng(_start)
            Dim _endCasted As Long = CLng(_end)
            ' End is inclusive, so the length passed is End - Start + 1. Example: "Hello", 1, 3
            ' gives length 3 and "ell". End = Start - 1 gives length 0 and an empty string, and
            ' anything smaller gives a negative length that String.Substring rejects with
            ' ArgumentOutOfRangeException. CInt throws OverflowException for values outside Int32.
            Dim _result As String = _valueCasted.Substring(CInt(_startCasted), CInt(_endCasted) - CInt(_startCasted) + 1)
            Return _result
        End Function

    End Class

End Namespace
