' Tests two values for inequality and returns a Boolean, covering pairs of Booleans, strings and
' dates, and every mix of Integer and Decimal. The shared constructor builds seven two-parameter
' signatures, each with a Boolean result, and keeps each in its own field. It passes the whole
' array to the base class together with the Different operator type and the value 750. Solve
' compares the requested signature with each field in turn, and forwards both parameter values to
' the helper for that pair of types, which converts them and reports whether they differ.
Imports Enhancements.Basic.Expressions.Values
Imports Enhancements.Basic.Expressions.Operators

Namespace Expressions.Functions.Relational
	''' <summary>
	''' Compares 2 values that may have the same type and returns a boolean (true or false).
	''' </summary>
	<Serializable(), System.Diagnostics.DebuggerStepThrough()> _
	Public NotInheritable Class Different
        Inherits [Function]


#Region " Signatures "

        Private Shared __Signatures As FunctionSignature() = Nothing

        ''' <summary>
        ''' One field per accepted pair of parameter types, in the same order they are added to the
        ''' signature array; Solve compares against these fields to recognize the overload.
        ''' </summary>
        Private Shared __SignatureBooleanBoolean As FunctionSignature
        Private Shared __SignatureStringString As FunctionSignature
        Private Shared __SignatureDateTimeDateTime As FunctionSignature
        Private Shared __SignatureIntegerInteger As FunctionSignature
        Private Shared __SignatureIntegerDecimal As FunctionSignature
        Private Shared __SignatureDecimalInteger As FunctionSignature
        Private Shared __SignatureDecimalDecimal As FunctionSignature

#End Region


#Region " Constructors "

        Shared Sub New()
            Dim _signatures = new List(Of FunctionSignature)
            Dim _parameters as FunctionSignatureParameter()

            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(values.Boolean)), _
                                                            New FunctionSignatureParameter("SecondValue", GetType(values.Boolean))}
            __SignatureBooleanBoolean = New FunctionSignature(_parameters,  _
                                                        New FunctionSignatureResult(GetType(values.Boolean)))
            _signatures.Add(__SignatureBooleanBoolean)


            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(values.string)), _
                                                            New FunctionSignatureParameter("SecondValue", GetType(values.string))}
            __SignatureStringString = New FunctionSignature(_parameters,  _
                                                        New FunctionSignatureResult(GetType(values.Boolean)))
            _signatures.Add(__SignatureStringString)


            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(values.datetime)), _
                                                            New FunctionSignatureParameter("SecondValue", GetType(values.datetime))}
            __SignatureDateTimeDateTime = New FunctionSignature(_parameters,  _
                                                        New FunctionSignatureResult(GetType(values.Boolean)))
            _signatures.Add(__SignatureDateTimeDateTime)


            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(values.Integer)), _
                                                            New FunctionSignatureParameter("SecondValue", GetType(values.Integer))}
            __SignatureIntegerInteger = New FunctionSignature(_parameters,  _
                                                        New FunctionSignatureResult(GetType(values.Boolean)))

            _signatures.Add(__SignatureIntegerInteger)


            ' Mixed Integer and Decimal pairs get their own signatures in both orders, so 2
            ' compared with 2.0 needs no prior conversion of either side.
            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(values.Integer)), _
                                                            New FunctionSignatureParameter("SecondValue", GetType(values.Decimal))}
            __SignatureIntegerDecimal = New FunctionSignature(_parameters,  _
                                                        New FunctionSignatureResult(GetType(values.Boolean)))

            _signatures.Add(__SignatureIntegerDecimal)


            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(values.Decimal)), _
                                                            New FunctionSignatureParameter("SecondValue", GetType(values.Integer))}
            __SignatureDecimalInteger = New FunctionSignature(_parameters,  _
                                                        New FunctionSignatureResult(GetType(values.Boolean)))

            _signatures.Add(__SignatureDecimalInteger)


            _parameters = New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(values.Decimal)), _
                                                            New FunctionSignatureParameter("SecondValue", GetType(values.Decimal))}
            __SignatureDecimalDecimal = New FunctionSignature(_parameters,  _
                                                        New FunctionSignatureResult(GetType(values.Boolean)))

            _signatures.Add(__SignatureDecimalDecimal)

            __Signatures = _signatures.ToArray
        End Sub


        ''' <summary>
        ''' The shared constructor has already run when this executes, so the signature array passed
        ''' to the base is never Nothing here.
        ''' </summary>
        Public Sub New()
			MyBase.New("Different", __Signatures, New FunctionOperator(GetType(Enhancements.Basic.Expressions.Operators.Different), 750))
        End Sub


#End Region



#Region " Methods "


        Public  Overrides Function Solve(_signature As FunctionSignature, _parametersValues() As Object) As Object
            Dim _result As Object = Nothing
            ' Checks run in declaration order; when no field matches, the result stays Nothing
            ' rather than a Boolean.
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

        Private Function __SolveSignatureBooleanBoolean(_firstvalue as Object, _secondvalue as Object) as Boolean
            Dim x as Boolean = CBool(_firstvalue)
            Dim y as Boolean = CBool(_secondvalue)
            ' Inequality of two Booleans is exclusive or: True and False differ, two Falses do
            ' not. CBool turns Nothing into False, so Nothing and False compare as equal.
            __SolveSignatureBooleanBoolean = x <> y
        End Function

        Private Function __SolveSignatureStringString(_firstvalue as Object, _secondvalue as Object) as Boolean
            Dim x as String = CStr(_firstvalue)
            Dim y as String = CStr(_secondvalue)
            ' CompareOrdinal compares UTF-16 code units, so the test is case-sensitive and ignores
            ' culture, and "a" and "A" differ. CStr leaves Nothing as Nothing; two Nothing strings
            ' compare equal, but Nothing and an empty string differ.
            __SolveSignatureStringString = string.CompareOrdinal(x,y)<>0
        End Function

         Private Function __SolveSignatureDateTimeDateTime(_firstvalue as Object, _secondvalue as Object) as Boolean
            Dim x as Date = CDate(_firstvalue)
            Dim y as date = CDate(_secondvalue)
            ' Date.Compare looks only at the tick count, so two dates with the same ticks but
            ' different Kind values are treated as equal.
            __SolveSignatureDateTimeDateTime = date.Compare(x,y)<>0
         End Function

        Private Function __SolveSignatureIntegerInteger(_firstvalue as Object, _secondvalue as Object) as Boolean
            Dim x as Long = CLng(_firstvalue)
            Dim y as Long = CLng(_secondvalue)
            ' Both sides are converted with CLng, so the comparison is exact over the full 64-bit
            ' range.
            __SolveSignatureIntegerInteger = x <> y
        End Function

        Private Function __SolveSignatureIntegerDecimal(_firstvalue as Object, _secondvalue as Object) as Boolean
            Dim x as Long = CLng(_firstvalue)
            Dim y as Decimal = CDec(_secondvalue)
            ' The Long widens to Decimal without loss before comparing, so 2 against 2.0 gives a
            ' Compare result of 0 and the function returns False.
            __SolveSignatureIntegerDecimal = decimal.Compare(x,y)<>0
        End Function

        Private Function __SolveSignatureDecimalInteger(_firstvalue as Object, _secondvalue as Object) as Boolean
            Dim x as Decimal = CDec(_firstvalue)
            Dim y as Long = CLng(_secondvalue)
            ' This mirrors the Integer-Decimal case with the operands swapped: 2.5 against 2 gives
            ' a nonzero Compare result, so the function returns True.
            __SolveSignatureDecimalInteger = Decimal.Compare(x,y)<>0
        End Function

        Private Function __SolveSignatureDecimalDecimal(_firstvalue as Object, _secondvalue as Object) as Boolean
            Dim x as Decimal = CDec(_firstvalue)
            Dim y as Decimal = CDec(_secondvalue)
            ' Decimal.Compare ignores scale, so 1.0 and 1.00 are not different.
            __SolveSignatureDecimalDecimal = Decimal.Compare(x,y)<>0
        End Function


#End Region

    End Class

End Namespace
