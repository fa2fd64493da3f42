Imports Val = Enhancements.Basic.Expressions.Values

Namespace Expressions.Functions.Conversion
''' <summary>Represents the ToDecimal function.</summary>
<Serializable, System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class ToDecimal
    Inherits [Function]

    'Signature
    Private Shared __Signatures As FunctionSignature() = Nothing
    'Signature
    Private Shared __SignatureInteger As FunctionSignature = Nothing
    'Signature
    Private Shared __SignatureString As FunctionSignature = Nothing


    ''' <summary>Initializes the class.</summary>
    Shared Sub New()

        'Init
        Dim _list As New List(Of FunctionSignature)

        'Signature
        __SignatureInteger = New FunctionSignature(New FunctionSignatureParameter() { _
        New FunctionSignatureParameter("Value", GetType(Val.Integer)) _
        }, New FunctionSignatureResult(GetType(Val.Decimal)))
        ' Signatures are matched by Equals against these shared instances, so each one must be
        ' built only once, here.
        _list.Add(__SignatureInteger)

        __SignatureString = New FunctionSignature(New FunctionSignatureParameter() { _
        New FunctionSignatureParameter("Value", GetType(Val.String)) _
        }, New FunctionSignatureResult(GetType(Val.Decimal)))
        ' The list order becomes the order of the signatures handed to the base class.
        _list.Add(__SignatureString)

        'Create collections
        __Signatures = _list.ToArray()

    End Sub
    ''' <summary>Creates a new instance.</summary>
    Public Sub New()
        MyBase.New("ToDecimal", __Signatures, Nothing)
    End Sub


    ''' <override></override>
    Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues As Object()) As Object

        'Init
        Dim _result As Object = Nothing

        'Check signature
        If _signature.Equals(__SignatureInteger) Then
            ' Integer arguments are cast to Long, and any Long fits in Decimal exactly, so 42
            ' becomes 42 with no rounding.
            _result = __SolveSignatureInteger(_parametersValues(0))
        ElseIf _signature.Equals(__SignatureString) Then
            _result = __SolveSignatureString(_parametersValues(0))
        End If

        'Return
        Return _result

    End Function
    ''' <summary>Returns a decimal representation of the given value.</summary>
    ''' <param name="_value">Represents the value to convert.</param>
    ''' <returns>Returns a decimal representation of the given value.</returns>
    Private Function __SolveSignatureInteger(ByVal _value As Object) As Decimal

        'Init
        Dim result As Decimal

        'Resolve
        Dim _valueFormatted As Long = CType(_value, Long)

        'Convert
        result = Convert.ToDecimal(_valueFormatted, Globalization.CultureInfo.InvariantCulture)

        'Return 
        Return result

    End Function
    ''' <summary>Returns a decimal representation of the given value.</summary>
    ''' <param name="_value">Represents the value to convert.</param>
    ''' <returns>Returns a decimal representation of the given value.</returns>
    ''' <exception cref="System.ArgumentOutOfRangeException">In case the given value cannot be converted.</exception>
    Private Function __SolveSignatureString(ByVal _value As Object) As Decimal

        'Resolve
        Dim _valueFormatted As String = CType(_value, String)

        'Check if given value can be a decimal
        Dim _isDecimal As Expressions.Functions.TypeInference.IsDecimal = New Expressions.Functions.TypeInference.IsDecimal()
        ' Zero is only a placeholder, because every path either overwrites it or throws.
        Dim result As Decimal = 0
        ' IsDecimal vets the text first, and anything it rejects raises
        ' ArgumentOutOfRangeException rather than returning zero.
        If CBool(_isDecimal.Solve(TypeInference.IsDecimal.___SignatureString, {_valueFormatted})) Then

            'Parse value
            Dim _valueParsed As Values.Decimal = Nothing
            ' The TryParse success flag is ignored, so this step relies on IsDecimal accepting
            ' only text this parser also accepts.
            Expressions.Values.Decimal.TryParse(_valueFormatted, 0, _valueParsed)
            result = CDec(_valueParsed.Value)

        Else
            Throw New ArgumentOutOfRangeException("_value", _value, Nothing)
        End If

        'Return 
        Return result

    End Function

End Class
End Namespace
