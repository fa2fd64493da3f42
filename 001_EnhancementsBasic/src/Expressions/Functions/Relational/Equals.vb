' Defines an equality function for the expression engine that accepts seven pairs of operand types
' and always yields a Boolean. The shared constructor builds one FunctionSignature per pair, keeps
' each in its own shared field, and collects them in order into the array that the instance
' constructor hands to the base class. At evaluation, Solve receives a signature and the raw
' operand values, finds which stored signature it equals, and calls the matching private helper.
' Each helper converts both operands to a native .NET type with CType before comparing. Mixed
' Integer and Decimal pairs are compared after widening the Integer to Decimal.
Option Explicit On
Option Strict On
Option Infer Off

Namespace Expressions.Functions.Relational

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members rather than into them.
    ''' Serialization covers instance fields only, so the shared signature fields below are never
    ''' part of serialized state.
    ''' </summary>
    <Global.System.Serializable(), Global.System.Diagnostics.DebuggerStepThrough()> _
    Public NotInheritable Class [Equals]

        Inherits [Function]

        ''' <summary>
        ''' Assigned once at the end of the shared constructor and given to every instance. It holds
        ''' all seven signatures in the order they are added there.
        ''' </summary>
        Private Shared __Signatures() As FunctionSignature = Nothing

        ''' <summary>
        ''' Each field keeps one signature so that Solve can map an incoming signature back to its
        ''' helper. They stay Nothing only until the shared constructor has run, which the language
        ''' guarantees before any instance is created.
        ''' </summary>
        Private Shared __SignatureBooleanBoolean As FunctionSignature = Nothing
        Private Shared __SignatureStringString As FunctionSignature = Nothing
        Private Shared __SignatureDateTimeDateTime As FunctionSignature = Nothing
        Private Shared __SignatureIntegerInteger As FunctionSignature = Nothing
        Private Shared __SignatureIntegerDecimal As FunctionSignature = Nothing
        Private Shared __SignatureDecimalInteger As FunctionSignature = Nothing
        Private Shared __SignatureDecimalDecimal As FunctionSignature = Nothing

        ''' <summary>
        ''' Runs once, before the first instance is built or a shared member is used, so the
        ''' instance constructor can read __Signatures without checking it for Nothing.
        ''' </summary>
        Shared Sub New()

            ' Collects the signatures in the order they are created; the array built from it at
            ' the end fixes the order that the base class receives.
            Dim _signatures_list As New System.Collections.Generic.List(Of FunctionSignature)
            ' The same variable is reused for every pair, but each assignment creates a new array,
            ' so earlier signatures keep their own parameter arrays.
            Dim _params As FunctionSignatureParameter()

            ' Boolean with Boolean is the only pair with Boolean operands; like every other
            ' signature here, it declares a Boolean result.
            _params = New FunctionSignatureParameter() { _
                New FunctionSignatureParameter("FirstValue", GetType(Expressions.Values.Boolean)), _
                New FunctionSignatureParameter("SecondValue", GetType(Expressions.Values.Boolean))}
            __SignatureBooleanBoolean = New FunctionSignature( _
                _params, _
                New FunctionSignatureResult(GetType(Expressions.Values.Boolean)))
            _signatures_list.Add(__SignatureBooleanBoolean)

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

            ' Mixed pairs are declared in both orders, Integer then Decimal and Decimal then
            ' Integer, because a signature fixes which operand position has which type.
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
            ' Registers the name Equals with the shared signatures and links the function to the
            ' Equals operator type, passing 750 through as given.
            MyBase.New("Equals", __Signatures, New FunctionOperator(GetType(Expressions.Operators.Equals), 750))
        End Sub

        ''' <summary>
        ''' Returns a boxed Boolean for a known signature, and Nothing when _signature equals none
        ''' of the seven. The array must hold at least two values, the first operand at index 0 and
        ''' the second at index 1, or the indexing throws.
        ''' </summary>
        Public Overrides Function Solve(ByVal _signature As FunctionSignature, ByVal _parametersValues() As Object) As Object
            Dim _result As Object = Nothing

            ' Tests the signatures in the order they were registered, and the first signature that
            ' matches decides the helper.
            If _signature.Equals(__SignatureBooleanBoolean) Then
                _result = __SolveSignatureBooleanBoolean(_parametersValues(0), _parametersValues(1))
            ElseIf _signature.Equals(__SignatureStringString) Then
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
        ''' CType turns a Nothing operand into False, so Nothing compares like False. A value that
        ''' cannot be converted to Boolean makes CType throw.
        ''' </summary>
        Private Function __SolveSignatureBooleanBoolean(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            Dim _firstvalue_native As Boolean = CType(_firstvalue, Boolean)
            Dim _secondvalue_native As Boolean = CType(_secondvalue, Boolean)

            __SolveSignatureBooleanBoolean = _firstvalue_native = _secondvalue_native
        End Function

        Private Function __SolveSignatureStringString(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            Dim _firstvalue_native As String = CType(_firstvalue, String)
            Dim _secondvalue_native As String = CType(_secondvalue, String)

            ' An ordinal comparison compares character codes with no culture rules or case
            ' folding, so "abc" equals "abc" but not "ABC". Two Nothing strings compare as equal.
            __SolveSignatureStringString = System.String.CompareOrdinal(_firstvalue_native, _secondvalue_native) = 0
        End Function

        Private Function __SolveSignatureDateTimeDateTime(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            Dim _firstvalue_native As Date = CType(_firstvalue, Date)
            Dim _secondvalue_native As Date = CType(_secondvalue, Date)

            ' Date.Compare looks only at tick counts, so two dates with the same ticks are equal
            ' even when one is marked Local and the other Utc.
            __SolveSignatureDateTimeDateTime = Date.Compare(_firstvalue_native, _secondvalue_native) = 0
        End Function

        Private Function __SolveSignatureIntegerInteger(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            ' Integer operands are read as Long, so any integral value up to 64 bits fits. A
            ' Nothing operand converts to 0.
            Dim _firstvalue_native As Long = CType(_firstvalue, Long)
            Dim _secondvalue_native As Long = CType(_secondvalue, Long)

            __SolveSignatureIntegerInteger = _firstvalue_native = _secondvalue_native
        End Function

        Private Function __SolveSignatureIntegerDecimal(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            Dim _firstvalue_native As Long = CType(_firstvalue, Long)
            Dim _secondvalue_native As [Decimal] = CType(_secondvalue, [Decimal])

            ' Every Long value fits in a Decimal exactly, so widening loses nothing. For example,
            ' 3 and 3.0 compare as equal, while 3 and 3.5 do not.
            __SolveSignatureIntegerDecimal = [Decimal].Compare(New [Decimal](_firstvalue_native), _secondvalue_native) = 0
        End Function

        Private Function __SolveSignatureDecimalInteger(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            Dim _firstvalue_native As [Decimal] = CType(_firstvalue, [Decimal])
            Dim _secondvalue_native As Long = CType(_secondvalue, Long)

            ' Decimal.Compare ignores scale, so the Decimal 2.00 equals the Integer 2.
            __SolveSignatureDecimalInteger = [Decimal].Compare(_firstvalue_native, New [Decimal](_secondvalue_native)) = 0
        End Function

        Private Function __SolveSignatureDecimalDecimal(ByVal _firstvalue As Object, ByVal _secondvalue As Object) As Boolean
            Dim _firstvalue_native As [Decimal] = CType(_firstvalue, [Decimal])
            Dim _secondvalue_native As [Decimal] = CType(_secondvalue, [Decimal])

            ' Scale is ignored here as well, so 1.5 and 1.50 compare as equal.
            __SolveSignatureDecimalDecimal = [Decimal].Compare(_firstvalue_native, _secondvalue_native) = 0
        End Function

    End Class

End Namespace
