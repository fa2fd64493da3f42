Imports Val = Enhancements.Basic.Expressions.Values

Namespace Expressions.Functions.Conversion
''' <summary>Represents the ToInteger function.</summary>
<Serializable, System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class ToInteger
    Inherits [Function]

    'Signature
    Private Shared __Signatures As FunctionSignature() = Nothing
    'Signature
    Private Shared __SignatureDecimal As FunctionSignature = Nothing
    'Signature
    Private Shared __SignatureString As FunctionSignature = Nothing


    ''' <summary>Initializes the class.</summary>
    Shared Sub New()

        'Init
        Dim _list As New List(Of FunctionSignature)

        'Signature
        __SignatureDecimal = New FunctionSignature(New FunctionSignatureParameter() { _
        New FunctionSignatureParameter("Value", GetType(Val.Decimal)) _
        }, New FunctionSignatureResult(GetType(Val.Integer)))
        ' Signatures are matched by Equals against these shared instances, so each one must be
        ' built only once, here.
        _list.Add(__SignatureDecimal)

        __SignatureString = New FunctionSignature(New FunctionSignatureParameter() { _
        New FunctionSignatureParameter("Value", GetType(Val.String)) _
        }, New FunctionSignatureResult(GetType(Val.Integer)))
        ' The list order becomes the order of the signatures handed to the base class.
        _list.Add(__SignatureString)

        'Create collections
        __Signatures = _list.ToArray()

    End Sub
    ''' <summary>Creates a new instance.</summary>
    Public Sub New()
        MyBase.New("ToInteger", __Signatures, Nothing)
    End Sub


    ''' <override></override>
    Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues As Object()) As Object

        'Init
        Dim _result As Object = Nothing

        'Check signature
        If _signature.Equals(__SignatureDecimal) Then
            ' Decimals are floored rather than rounded, so 2.7 gives 2 and -2.7 gives -3. A
            ' floored value outside the Long range raises OverflowException from Convert.ToInt64.
            _result = __SolveSignatureDecimal(_parametersValues(0))
        ElseIf _signature.Equals(__SignatureString) Then
            _result = __SolveSignatureString(_parametersValues(0))
        End If

        'Return
        Return _result

    End Function
    ''' <summary>Returns a integer representation of the given value.</summary>
    ''' <param name="_value">Represents the value to convert.</param>
    ''' <returns>Returns a integer representation of the given value.</returns>
    Private Function __SolveSignatureDecimal(ByVal _value As Object) As Long

        'Init
        Dim result As Long

        'Resolve
        Dim _valueFormatted As Decimal = CType(_value, Decimal)

        'Convert
        result = Convert.ToInt64(System.Math.Floor(_valueFormatted), Globalization.CultureInfo.InvariantCulture)

        'Return 
        Return result

    End Function
    ''' <summary>Returns a integer representation of the given value.</summary>
    ''' <param name="_value">Represents the value to convert.</param>
    ''' <returns>Returns a integer representation of the given value.</returns>
    ''' <exception cref="System.ArgumentOutOfRangeException">In case the given value cannot be converted.</exception>
    Private Function __SolveSignatureString(ByVal _value As Object) As Long

        'Resolve
        Dim _valueFormatted As String = CType(_value, String)

        'Check if given value can be a integer
        Dim _isInteger As Expressions.Functions.TypeInference.IsInteger = New Expressions.Functions.TypeInference.IsInteger()
        ' Zero is only a placeholder, because every path either overwrites it or throws.
        Dim result As Long = 0
        ' IsInteger vets the text first, and anything it rejects raises
        ' ArgumentOutOfRangeException rather than returning zero.
        If CBool(_isInteger.Solve(TypeInference.IsInteger.___SignatureString, {_valueFormatted})) Then

            'Parse value
            Dim _valueParsed As Values.Integer = Nothing
            ' The TryParse success flag is ignored, so this step relies on IsInteger accepting
            ' only text this parser also accepts.
            Expressions.Values.Integer.TryParse(_valueFormatted, 0, _valueParsed)
            result = CLng(_valueParsed.Value)

        Else
            Throw New ArgumentOutOfRangeException("_value", _value, Nothing)
        End If

        'Return 
        Return result

    End Function

End Class
End Namespace
