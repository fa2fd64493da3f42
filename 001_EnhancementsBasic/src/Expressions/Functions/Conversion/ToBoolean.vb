Imports Val = Enhancements.Basic.Expressions.Values

Namespace Expressions.Functions.Conversion
''' <summary>Represents the ToBoolean function.</summary>
<Serializable, System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class ToBoolean
    Inherits [Function]

    'Signature
    Private Shared __Signatures As FunctionSignature() = Nothing
    'Signature
    Private Shared __SignatureString As FunctionSignature = Nothing


    ''' <summary>Initializes the class.</summary>
    Shared Sub New()

        'Init
        Dim _list As New List(Of FunctionSignature)

        'Signature
        __SignatureString = New FunctionSignature(New FunctionSignatureParameter() { _
        New FunctionSignatureParameter("Value", GetType(Val.String)) _
        }, New FunctionSignatureResult(GetType(Val.Boolean)))
        ' The String signature is the only one registered, so ToBoolean accepts only a string
        ' argument.
        _list.Add(__SignatureString)

        'Create collections
        __Signatures = _list.ToArray()

    End Sub
    ''' <summary>Creates a new instance.</summary>
    Public Sub New()
        MyBase.New("ToBoolean", __Signatures, Nothing)
    End Sub


    ''' <override></override>
    Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues As Object()) As Object

        'Init
        Dim _result As Object = Nothing

        'Check signature
        If _signature.Equals(__SignatureString) Then
            ' Any signature other than the String one leaves the result Nothing instead of raising
            ' an error.
            _result = __SolveSignatureString(_parametersValues(0))
        End If

        'Return
        Return _result

    End Function
    ''' <summary>Returns a boolean representation of the given value.</summary>
    ''' <param name="_value">Represents the value to convert.</param>
    ''' <returns>Returns a boolean representation of the given value.</returns>
    ''' <exception cref="System.ArgumentOutOfRangeException">In case the given value cannot be converted.</exception>
    Private Function __SolveSignatureString(ByVal _value As Object) As Boolean

        'Resolve
        Dim _valueFormatted As String = CType(_value, String)

        'Check if given value can be a boolean
        Dim _isBoolean As Expressions.Functions.TypeInference.IsBoolean = New Expressions.Functions.TypeInference.IsBoolean()
        ' False is only a placeholder, because every path either overwrites it or throws.
        Dim result As Boolean = False
        ' IsBoolean vets the text first, and anything it rejects raises
        ' ArgumentOutOfRangeException.
        If CBool(_isBoolean.Solve(TypeInference.IsBoolean.___SignatureString, {_valueFormatted})) Then

            'Parse value
            Dim _valueParsed As Values.Boolean = Nothing
            ' The TryParse success flag is ignored, so this step relies on IsBoolean accepting
            ' only text this parser also accepts.
            Expressions.Values.Boolean.TryParse(_valueFormatted, 0, _valueParsed)
            result = CBool(_valueParsed.Value)

        Else
            Throw New ArgumentOutOfRangeException("_value", _value, Nothing)
        End If

        'Return 
        Return result

    End Function

End Class
End Namespace
