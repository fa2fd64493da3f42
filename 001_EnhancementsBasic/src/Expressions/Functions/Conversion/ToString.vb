Imports Val = Enhancements.Basic.Expressions.Values

Namespace Expressions.Functions.Conversion
''' <summary>Represents the ToString function.</summary>
<Serializable, System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class ToString
    Inherits [Function]

    'Signature
    Private Shared __Signatures As FunctionSignature() = Nothing
    'Signature
    Private Shared __SignatureBoolean As FunctionSignature = Nothing
    'Signature
    Private Shared __SignatureInteger As FunctionSignature = Nothing
    'Signature
    Private Shared __SignatureDecimal As FunctionSignature = Nothing
    'Signature
    Private Shared __SignatureDateTime As FunctionSignature = Nothing


    ''' <summary>Initializes the class.</summary>
    Shared Sub New()

        'Init
        Dim _list As New List(Of FunctionSignature)

        'Signature
        __SignatureBoolean = New FunctionSignature(New FunctionSignatureParameter() { _
        New FunctionSignatureParameter("Value", GetType(Val.Boolean)) _
        }, New FunctionSignatureResult(GetType(Val.String)))
        ' There is one signature per non-text value type and none taking a String, so a string
        ' argument matches no signature of this function.
        _list.Add(__SignatureBoolean)

        __SignatureInteger = New FunctionSignature(New FunctionSignatureParameter() { _
        New FunctionSignatureParameter("Value", GetType(Val.Integer)) _
        }, New FunctionSignatureResult(GetType(Val.String)))
        _list.Add(__SignatureInteger)

        __SignatureDecimal = New FunctionSignature(New FunctionSignatureParameter() { _
        New FunctionSignatureParameter("Value", GetType(Val.Decimal)) _
        }, New FunctionSignatureResult(GetType(Val.String)))
        _list.Add(__SignatureDecimal)

        __SignatureDateTime = New FunctionSignature(New FunctionSignatureParameter() { _
        New FunctionSignatureParameter("Value", GetType(Val.DateTime)) _
        }, New FunctionSignatureResult(GetType(Val.String)))
        ' The list order becomes the order of the signatures handed to the base class.
        _list.Add(__SignatureDateTime)

        'Create collections
        __Signatures = _list.ToArray()

    End Sub
    ''' <summary>Creates a new instance.</summary>
    Public Sub New()
        ' The function is registered under the name ToString even though the class name is the
        ' same as Object.ToString.
        MyBase.New("ToString", __Signatures, Nothing)
    End Sub


    ''' <override></override>
    Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues As Object()) As Object

        'Init
        Dim _result As Object = Nothing

        'Check signature
        If _signature.Equals(__SignatureBoolean) Then
            ' Each branch casts the argument to its runtime type and formats it with the matching
            ' Values type's ToRepresentation.
            _result = __SolveSignatureBoolean(_parametersValues(0))
        ElseIf _signature.Equals(__SignatureInteger) Then
            ' Integer arguments are cast to Long, the same type ToDecimal and ToInteger use for
            ' integers.
            _result = __SolveSignatureInteger(_parametersValues(0))
        ElseIf _signature.Equals(__SignatureDecimal) Then
            _result = __SolveSignatureDecimal(_parametersValues(0))
        ElseIf _signature.Equals(__SignatureDateTime) Then
            ' Any signature other than these four leaves the result Nothing instead of raising an
            ' error.
            _result = __SolveSignatureDateTime(_parametersValues(0))
        End If

        'Return
        Return _result

    End Function
    ''' <summary>Returns a string representation of the given value.</summary>
    ''' <param name="_value">Represents the value to convert.</param>
    ''' <returns>Returns a string representation of the given value.</returns>
    Private Function __SolveSignatureBoolean(ByVal _value As Object) As String

        'Init
        Dim result As String

        'Resolve
        Dim _valueFormatted As Boolean = CType(_value, Boolean)

        'Convert
        result = Values.Boolean.ToRepresentation(_valueFormatted)

        'Return 
        Return result

    End Function
    ''' <summary>Returns a string representation of the given value.</summary>
    ''' <param name="_value">Represents the value to convert.</param>
    ''' <returns>Returns a string representation of the given value.</returns>
    Private Function __SolveSignatureInteger(ByVal _value As Object) As String

        'Init
        Dim result As String

        'Resolve
        Dim _valueFormatted As Long = CType(_value, Long)

        'Convert
        result = Values.Integer.ToRepresentation(_valueFormatted)

        'Return 
        Return result

    End Function
    ''' <summary>Returns a string representation of the given value.</summary>
    ''' <param name="_value">Represents the value to convert.</param>
    ''' <returns>Returns a string representation of the given value.</returns>
    Private Function __SolveSignatureDecimal(ByVal _value As Object) As String

        'Init
        Dim result As String

        'Resolve
        Dim _valueFormatted As Decimal = CType(_value, Decimal)

        'Convert
        result = Values.Decimal.ToRepresentation(_valueFormatted)

        'Return 
        Return result

    End Function
    ''' <summary>Returns a string representation of the given value.</summary>
    ''' <param name="_value">Represents the value to convert.</param>
    ''' <returns>Returns a string representation of the given value.</returns>
    Private Function __SolveSignatureDateTime(ByVal _value As Object) As String

        'Init
        Dim result As String

        'Resolve
        Dim _valueFormatted As DateTime = CType(_value, DateTime)

        'Convert
        result = Values.DateTime.ToRepresentation(_valueFormatted)

        'Return 
        Return result

    End Function

End Class
End Namespace
