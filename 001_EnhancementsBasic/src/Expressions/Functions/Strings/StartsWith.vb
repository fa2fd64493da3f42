Imports Enhancements.Basic.Expressions.Values
Imports Enhancements.Basic.Assert

Namespace Expressions.Functions.Strings

    ''' <summary>
    ''' A String Function with Signatures that Check if a String starts with the given characters.
    ''' </summary>
    <Global.System.Serializable()>
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class StartsWith
        Inherits Global.Enhancements.Basic.Expressions.Functions.Function

        Private Shared __Signatures As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature() = Nothing

        ''' <summary>
        ''' Value, ValueToSearch : Boolean
        ''' </summary>
        Private Shared __SignatureStringString As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature = Nothing
        ''' <summary>
        ''' Runs once per type, so all instances share the signature objects that Solve matches by
        ''' Equals.
        ''' </summary>
        Shared Sub New()
            Dim _signatures As New Global.System.Collections.Generic.List(Of Global.Enhancements.Basic.Expressions.Functions.FunctionSignature)()
            Dim _signatureParameters As Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter()
            _signatureParameters = {New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("Value", GetType(Global.Enhancements.Basic.Expressions.Values.[String])), New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureParameter("ValueToSearch", GetType(Global.Enhancements.Basic.Expressions.Values.[String]))}
            ' The result type is Boolean even though both parameters are Strings.
            __SignatureStringString = New Global.Enhancements.Basic.Expressions.Functions.FunctionSignature(_signatureParameters, New Global.Enhancements.Basic.Expressions.Functions.FunctionSignatureResult(GetType(Global.Enhancements.Basic.Expressions.Values.[Boolean])))
            _signatures.Add(__SignatureStringString)
            __Signatures = _signatures.ToArray()
        End Sub

        ''' <summary>
        ''' Creates a new String Function with Signatures that Check if a String starts with the given characters.
        ''' </summary>
        Public Sub New()
            MyBase.New("StartsWith", __Signatures, Nothing)
        End Sub

        ''' <summary>
        ''' Solves a given Signature with a Check if a String starts with the given characters.
        ''' </summary>
        ''' <returns>The resulting Value.</returns>
        Public Overrides Function Solve(ByVal _signature As Global.Enhancements.Basic.Expressions.Functions.FunctionSignature, ByVal _parametersValues As Object()) As Object
            Dim _returnValue As Object = Nothing
            ' Any signature other than the stored one leaves the result Nothing.
            If _signature.Equals(__SignatureStringString) Then
                _returnValue = Me.__SolveSignatureStringString(_parametersValues(0), _parametersValues(1))
            End If
            Return _returnValue
        End Function

        Private Function __SolveSignatureStringString(ByVal _value As Object, ByVal _valuetosearch As Object) As Boolean
            Dim _valueCasted As String = CStr(_value)
            Dim _valuetosearchCasted As String = CStr(_valuetosearch)
            ' Assigning Nothing to a Boolean gives False; both branches below overwrite it anyway.
            Dim _result As Boolean = Nothing
            ' An empty ValueToSearch gives False, unlike String.StartsWith, which reports True for
            ' an empty prefix.
            If IsEmptyNot(_valuetosearchCasted, "_valuetosearchCasted", False) Then
                ' Ordinal comparison means case and culture matter, so "Abc" does not start with
                ' "a".
                _result = _valueCasted.StartsWith(_valuetosearchCasted, Global.System.StringComparison.Ordinal)
            Else
                _result = False
            End If
            Return _result
        End Function

    End Class

End Namespace
