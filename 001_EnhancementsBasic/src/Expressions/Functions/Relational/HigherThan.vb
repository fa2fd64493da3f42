' Defines a strict greater-than test for the expression engine over six pairs of operand types,
' each producing a Boolean. There is no Boolean pair, so Boolean operands are not matched by this
' function. The shared constructor creates every signature once, keeps each in a shared field, and
' passes the ordered array to the base class through the instance constructor. Solve identifies
' the incoming signature by comparing it with those fields, then calls the helper for that pair.
' Each helper converts both operands with CType and reports true only when the comparison result
' is above zero, so equal operands give false.
Option Explicit On
Option Strict On
Option Infer Off

Namespace Expressions.Functions.Relational

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members. The shared signature fields
    ''' are outside serialized state, since serialization handles instance fields only.
    ''' </summary>
    <Global.System.Serializable(), Global.System.Diagnostics.DebuggerStepThrough()> _
    Public NotInheritable Class HigherThan

        Inherits [Function]

        ''' <summary>
        ''' Ordered array of the six signatures, built once and given unchanged to every instance
        ''' through the base constructor.
        ''' </summary>
        Private Shared __Signatures() As FunctionSignature = Nothing

        ''' <summary>
        ''' These fields exist so that Solve can tell which pair the incoming signature stands for;
        ''' they are set before the shared constructor finishes.
        ''' </summary>
        Private Shared __SignatureStringString As FunctionSignature = Nothing
        Private Shared __SignatureDateTimeDateTime As FunctionSignature = Nothing
        Private Shared __SignatureIntegerInteger As FunctionSignature = Nothing
        Private Shared __SignatureIntegerDecimal As FunctionSignature = Nothing
        Private Shared __SignatureDecimalInteger As FunctionSignature = Nothing
        Private Shared __SignatureDecimalDecimal As FunctionSignature = Nothing

        ''' <summary>
        ''' Executes once, before any instance is created, so __Signatures is already filled when
        ''' the instance constructor uses it.
        ''' </summary>
        Shared Sub New()

            Dim _signatures_list As New System.Collections.Generic.List(Of FunctionSignature)
            ' Reassigned with a fresh array for each pair, so every signature keeps its own
            ' parameters.
            Dim _params As FunctionSignatureParameter()

            _params = New FunctionSignatureParameter() { _
                New FunctionSignatureParameter("FirstValue", GetType(Expressions.Values.String)), _
                New FunctionSignatureParameter("SecondValue", GetType(Expressions.Values.String))}
            __SignatureStringString = New FunctionSignature( _
                _params, _
                New FunctionSignatureResult(GetType(Expressions.Values.Boolean)))
            _signatures_list.Add(__SignatureStringString)

            _params = New FunctionSignatureParameter() { _
                New FunctionSignatureParameter("FirstValue", GetType(Expressions.Values.DateTime)), _
                New FunctionSignatureParameter("SecondValue", GetType(Expressions.Values.DateTime))}
            __SignatureDateTimeDateTime = New FunctionSignature( _
                _params, _
                New FunctionSignatureResult(GetType(Expressions.Values.Boolean)))
            _signatures_list.Add(__SignatureDateTimeDateTime)

            _params = New FunctionSignatureParameter() { _
                New FunctionSignatureParameter("FirstValue", GetType(Expressions.Values.Integer)), _
                New FunctionSignatureParameter("SecondValue", GetType(Expressions.Values.Integer))}
            __SignatureIntegerInteger = New FunctionSignature( _
                _params, _
                New FunctionSignatureResult(GetType(Expressions.Values.Boolean)))
            _signatures_list.Add(__SignatureIntegerInteger)

            ' The Integer-Decimal and Decimal-Integer pairs are separate signatures, because
            ' operand order determines which helper converts which value to Decimal.
            _params = New FunctionSignatureParameter() { _
                New FunctionSignatureParameter("FirstValue", GetType(Expressions.Values.Integer)), _
                New FunctionSignatureParameter("SecondValue", GetType(Expressions.Values.[Decimal]))}
            __SignatureIntegerDecimal = New FunctionSignature( _
                _params, _
                New FunctionSignatureResult(GetType(Expressions.Values.Boolean)))
            _signatures_list.Add(__SignatureIntegerDecimal)

            _params = New FunctionSignatureParameter() { _
                New FunctionSignatureParameter("FirstValue", GetType(Expressions.Values.[Decimal])), _
                New FunctionSignatureParameter("SecondValue", GetType(Expressions.Values.Integer))}
            __SignatureDecimalInteger = New FunctionSignature( _
                _params, _
                New FunctionSignatureResult(GetType(Expressions.Values.Boolean)))
            _signatures_list.Add(__SignatureDecimalInteger)

            _params = New FunctionSignatureParameter() { _
                New FunctionSignatureParameter("FirstValue", GetType(Expressions.Values.[Decimal])), _
                New FunctionSignatureParameter("SecondValue", GetType(Expressions.Values.[Decimal]))}
            __SignatureDecimalDecimal = New FunctionSignature( _
                _params, _
                New FunctionSignatureResult(GetType(Expressions.Values.Boolean)))
            _signatures_list.Add(__SignatureDecimalDecimal)

            __Signatures = _signatures_list.ToArray
        End Sub

        Public Sub New()
            ' Registers the name HigherThan with the shared signatures and links it to the
            ' HigherThan operator type, with 750 passed through as given.
            MyBase.New("HigherThan", __Signatures, New FunctionOperator(GetType(Expressions.Operators.HigherThan), 750))
        End Sub


        ''' <summary>
        ''' Returns a boxed Boolean for any of the six signatures, and Nothing if none matches.
        ''' Index 0 holds the left operand and index 1 the right one.
        ''' </summary>
        Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues() As Object) As Object
            Dim _result As Object = Nothing

            If _signature.Equals(__SignatureStringString) Then
                _result = __SolveSignatureStringString(_parametersValues(0), _parametersValues(1))
            ElseIf _signature.Equals(__SignatureDateTimeDateTime) Then
                _result = __SolveSignatureDateTimeDateTime(_parametersValues(0), _parametersValues(1))
            ElseIf _signature.Equals(__SignatureIntegerInteger) Then
                _result = __SolveSignatureIntegerInteger(_parametersValues(0), _parametersValues(1))
            ElseIf _signature.Equals(__SignatureIntegerDecimal) Then
                _result = __SolveSignatureIntegerDecimal(_parametersValues(0), _parametersValues(1))
            ElseIf _signature.Equals(__SignatureDecimalInteger) Then
                _result = __SolveSignatureDecimalInteger(_parametersValues(0), _parametersValues(1))
            ElseIf _signature.Equals(__SignatureDecimalDecimal) Then
                _result = __SolveSignatureDecimalDecimal(_parametersValues(0), _parametersValues(1))
            End If

            Return _result
        End Function

        ''' <summary>
        ''' Character codes decide the order, so "a" &gt; "A" is true because 97 is greater than 65.
        ''' "abc" &gt; "ab" is also true, because a string that extends an equal prefix sorts after
        ''' it. A non-Nothing string is greater than Nothing.
        ''' </summary>
        Private Function __SolveSignatureStringString(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            Dim _firstvalue_native As String = CType(_firstvalue, String)
            Dim _secondvalue_native As String = CType(_secondvalue, String)

            __SolveSignatureStringString = System.String.CompareOrdinal(_firstvalue_native, _secondvalue_native) > 0
        End Function

        ''' <summary>
        ''' True only when the first date has strictly more ticks; equal instants give false
        ''' whatever their Kind.
        ''' </summary>
        Private Function __SolveSignatureDateTimeDateTime(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            Dim _firstvalue_native As Date = CType(_firstvalue, Date)
            Dim _secondvalue_native As Date = CType(_secondvalue, Date)

            __SolveSignatureDateTimeDateTime = Date.Compare(_firstvalue_native, _secondvalue_native) > 0
        End Function

        ''' <summary>
        ''' Strict comparison on Long values: 6 &gt; 5 is true, 5 &gt; 5 is false, and a Nothing
        ''' operand converts to 0.
        ''' </summary>
        Private Function __SolveSignatureIntegerInteger(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            Dim _firstvalue_native As Long = CType(_firstvalue, Long)
            Dim _secondvalue_native As Long = CType(_secondvalue, Long)

            __SolveSignatureIntegerInteger = _firstvalue_native > _secondvalue_native
        End Function

        Private Function __SolveSignatureIntegerDecimal(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            Dim _firstvalue_native As Long = CType(_firstvalue, Long)
            Dim _secondvalue_native As [Decimal] = CType(_secondvalue, [Decimal])

            ' The exact widening to Decimal keeps fractions intact, so 4 > 3.5 is true and 3 > 3.5
            ' is false.
            __SolveSignatureIntegerDecimal = [Decimal].Compare(New [Decimal](_firstvalue_native), _secondvalue_native) > 0
        End Function

        Private Function __SolveSignatureDecimalInteger(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            Dim _firstvalue_native As [Decimal] = CType(_firstvalue, [Decimal])
            Dim _secondvalue_native As Long = CType(_secondvalue, Long)

            ' Because scale is ignored, 2.0 > 2 is false, while 2.5 > 2 is true.
            __SolveSignatureDecimalInteger = [Decimal].Compare(_firstvalue_native, New [Decimal](_secondvalue_native)) > 0
        End Function

        Private Function __SolveSignatureDecimalDecimal(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            Dim _firstvalue_native As [Decimal] = CType(_firstvalue, [Decimal])
            Dim _secondvalue_native As [Decimal] = CType(_secondvalue, [Decimal])

            ' Compares numeric value only, so 1.50 > 1.5 is false and 1.51 > 1.5 is true.
            __SolveSignatureDecimalDecimal = [Decimal].Compare(_firstvalue_native, _secondvalue_native) > 0
        End Function

    End Class

End Namespace
