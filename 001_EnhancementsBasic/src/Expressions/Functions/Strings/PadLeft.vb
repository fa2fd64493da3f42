' Expression function that left-pads a string to a given width with one fill character. A shared
' constructor builds the only signature (String, String, Integer returning String) once. The
' instance constructor hands that shared array to the base Function under the name PadLeft, and
' Solve routes a matching signature to the private solver. The solver converts the raw arguments,
' requires the fill text to be one character long, turns negative widths into zero and delegates
' to String.PadLeft.
Imports Enhancements.Basic.Expressions.Values
Imports Enhancements.Basic.Assert

Namespace Expressions.Functions.Strings

    ''' <summary>
    ''' A String Function with Signatures that Fill a String with Characters from the Left.
    ''' </summary>
    <Global.System.Serializable()>
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class PadLeft
        Inherits Global.Enhancements.Basic.Expressions.Functions.Function

        ''' <summary>
        ''' Shared by every instance. The shared constructor fills it before any instance
        ''' constructor reads it, so the base class receives the one-element array rather than
        ''' Nothing.
        ''' </summary>
        Private Shared __Signatures As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature() = Nothing

        ''' <summary>
        ''' Value, ValueToInsert, TotalWidth : String
        ''' </summary>
        Private Shared __SignatureStringStringInteger As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature = Nothing
        ''' <summary>
        ''' Runs once per type. The signature object stored here is the very one Solve later
        ''' compares against.
        ''' </summary>
        Shared Sub New()
            Dim _signatures As New Global.System.Collections.Generic.List(Of Global.Enhancements.Basic.Expressions.Functions.FunctionSignature)()
            Dim _signatureParameters As Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter()
            _signatureParameters = {New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("Value", GetType(Global.Enhancements.Basic.Expressions.Values.[String])), New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("ValueToInsert", GetType(Global.Enhancements.Basic.Expressions.Values.[String])), New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("TotalWidth", GetType(Global.Enhancements.Basic.Expressions.Values.[Integer]))}
            __SignatureStringStringInteger = New Global.Enhancements.Basic.Expressions.Functions.FunctionSignature(_signatureParameters, New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureResult(GetType(Global.Enhancements.Basic.Expressions.Values.[String])))
            _signatures.Add(__SignatureStringStringInteger)
            __Signatures = _signatures.ToArray()
        End Sub

        ''' <summary>
        ''' Creates a new String Function with Signatures that Fill a String with Characters from the Left.
        ''' </summary>
        Public Sub New()
            MyBase.New("PadLeft", __Signatures, Nothing)
        End Sub

        ''' <summary>
        ''' Solves a given Signature with a Left Filled String.
        ''' </summary>
        ''' <returns>The resulting Value.</returns>
        Public Overrides Function Solve(ByVal _signature As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature, ByVal _parametersValues As Object()) As Object
            Dim _returnValue As Object = Nothing
            ' A signature other than the stored one falls through, and Solve returns Nothing. The
            ' argument array is read at indexes 0 to 2, in the signature's parameter order.
            If _signature.Equals(__SignatureStringStringInteger) Then
                _returnValue = Me.__SolveSignatureStringStringInteger(_parametersValues(0), _parametersValues(1), _parametersValues(2))
            End If
            Return _returnValue
        End Function

        Private Function __SolveSignatureStringStringInteger(ByVal _value As Object, ByVal _valuetoinsert As Object, ByVal _totalwidth As Object) As String
            Dim _valueCasted As String = CStr(_value)
            Dim _valuetoinsertCasted As String = CStr(_valuetoinsert)
            Dim _totalwidthCasted As Long = CLng(_totalwidth)
            ' With its flag True and its result ignored, this call acts as a precondition that the
            ' fill text has exactly one character. It has to come before the next line, which
            ' reads index 0 of that text.
            IsInRange(_valuetoinsertCasted.Length, "_valuetoinsertCasted.Length", 1, 1, True)
            ' Math.Max turns a negative width into 0, which String.PadLeft accepts; any width not
            ' above the current length returns the text unchanged. Example: "42", "0", 5 gives
            ' "00042", and "42", "0", -3 gives "42". CInt throws OverflowException for widths
            ' above Int32.MaxValue.
            Dim _result As String = _valueCasted.PadLeft(CInt(Global.System.Math.Max(_totalwidthCasted, 0L)), _valuetoinsertCasted(0))
            Return _result
        End Function

    End Class

End Namespace
