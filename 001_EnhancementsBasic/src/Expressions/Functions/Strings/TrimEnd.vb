' Expression function that removes trailing white space from a string. The shared constructor
' builds the single signature (String returning String), and the instance constructor registers it
' with the base Function as TrimEnd. Solve passes a matching call to the private solver, which
' converts the argument with CStr and calls String.TrimEnd without arguments.
Imports Enhancements.Basic.Expressions.Values

Namespace Expressions.Functions.Strings

    ''' <summary>
    ''' A String Function with Signatures that Trim Characters at the End.
    ''' </summary>
    <Global.System.Serializable()>
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class TrimEnd
        Inherits Global.Enhancements.Basic.Expressions.Functions.Function

        ''' <summary>
        ''' Shared array given to every instance. The shared constructor builds it before the first
        ''' instance exists.
        ''' </summary>
        Private Shared __Signatures As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature() = Nothing

        ''' <summary>
        ''' Value : String
        ''' </summary>
        Private Shared __SignatureString As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature = Nothing
        ''' <summary>
        ''' Runs once per type. The signature built here is the object Solve compares with.
        ''' </summary>
        Shared Sub New()
            Dim _signatures As New Global.System.Collections.Generic.List(Of Global.Enhancements.Basic.Expressions.Functions.FunctionSignature)()
            Dim _signatureParameters As Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter()
            _signatureParameters = {New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("Value", GetType(Global.Enhancements.Basic.Expressions.Values.[String]))}
            __SignatureString = New Global.Enhancements.Basic.Expressions.Functions.FunctionSignature(_signatureParameters, New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureResult(GetType(Global.Enhancements.Basic.Expressions.Values.[String])))
            _signatures.Add(__SignatureString)
            __Signatures = _signatures.ToArray()
        End Sub

        ''' <summary>
        ''' Creates a new String Function with Signatures that Trim Characters at the End.
        ''' </summary>
        Public Sub New()
            MyBase.New("TrimEnd", __Signatures, Nothing)
        End Sub

        ''' <summary>
        ''' Solves a given Signature with a End Trimmed String.
        ''' </summary>
        ''' <returns>The resulting Value.</returns>
        Public Overrides Function Solve(ByVal _signature As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature, ByVal _parametersValues As Object()) As Object
            Dim _returnValue As Object = Nothing
            ' Any other signature leaves the result Nothing. Index 0 of the argument array holds
            ' the text.
            If _signature.Equals(__SignatureString) Then
                _returnValue = Me.__SolveSignatureString(_parametersValues(0))
            End If
            Return _returnValue
        End Function

        Private Function __SolveSignatureString(ByVal _value As Object) As String
            Dim _valueCasted As String = CStr(_value)
            ' Without arguments, String.TrimEnd removes from the end every character for which
            ' Char.IsWhiteSpace is true. Example: "  ab  " gives "  ab". Leading spaces stay, and
            ' an all-white-space text gives an empty string.
            Dim _result As String = _valueCasted.TrimEnd()
            Return _result
        End Function

    End Class

End Namespace
