' Implements the strict less-than comparison for expressions, with the same six overloads as the
' less-or-equal function: string/string, date/date, and all four integer/decimal pairings, each
' returning a boolean. The shared constructor creates each signature once, stores it in a
' dedicated field, and gathers them into the array that instances hand to the base class with an
' operator binding. Solve identifies the incoming signature by comparing it against those fields
' and routes the first two argument values to the matching private solver. Each solver converts
' its arguments and applies <, so equal operands always yield False.
#Region " Imports "

#End Region

Namespace Expressions.Functions.Relational

    ''' <summary>
    ''' Represents the 'lower than' function.
    ''' </summary>
    <Serializable(),
     System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class LowerThan
        Inherits Enhancements.Basic.Expressions.Functions.Function

        ''' <summary>
        ''' Array of the six signatures in registration order. The shared constructor builds it, and
        ''' the instance constructor passes it to the base class.
        ''' </summary>
        Private Shared __Signatures As FunctionSignature() = Nothing

        ''' <summary>
        ''' Solve compares incoming signatures against these exact objects. Because the same objects
        ''' are added to __Signatures, any signature drawn from that array finds its branch.
        ''' </summary>
        Private Shared __SignatureStringString As FunctionSignature = Nothing
        Private Shared __SignatureDateTimeDateTime As FunctionSignature = Nothing
        Private Shared __SignatureIntegerInteger As FunctionSignature = Nothing
        Private Shared __SignatureIntegerDecimal As FunctionSignature = Nothing
        Private Shared __SignatureDecimalInteger As FunctionSignature = Nothing
        Private Shared __SignatureDecimalDecimal As FunctionSignature = Nothing

        ' ********************************************************************************

        Shared Sub New()

            ' Filled once by the shared constructor before any instance exists, and turned into
            ' __Signatures at the end.
            Dim _signatures As New List(Of FunctionSignature)

            ' The operand names FirstValue and SecondValue are shared by every overload, and all
            ' six results are Values.Boolean.
            __SignatureStringString = New FunctionSignature(New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(Enhancements.Basic.Expressions.Values.String)), _
                                                                                              New FunctionSignatureParameter("SecondValue", GetType(Enhancements.Basic.Expressions.Values.String))}, _
                                                            New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.Boolean)))
            _signatures.Add(__SignatureStringString)

            __SignatureDateTimeDateTime = New FunctionSignature(New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(Enhancements.Basic.Expressions.Values.DateTime)), _
                                                                                                  New FunctionSignatureParameter("SecondValue", GetType(Enhancements.Basic.Expressions.Values.DateTime))}, _
                                                                New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.Boolean)))
            _signatures.Add(__SignatureDateTimeDateTime)

            __SignatureIntegerInteger = New FunctionSignature(New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(Enhancements.Basic.Expressions.Values.Integer)), _
                                                                                                 New FunctionSignatureParameter("SecondValue", GetType(Enhancements.Basic.Expressions.Values.Integer))}, _
                                                               New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.Boolean)))
            _signatures.Add(__SignatureIntegerInteger)

            ' Integer/Decimal and Decimal/Integer are separate signatures because each fixes which
            ' operand carries which type.
            __SignatureIntegerDecimal = New FunctionSignature(New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(Enhancements.Basic.Expressions.Values.Integer)), _
                                                                                                 New FunctionSignatureParameter("SecondValue", GetType(Enhancements.Basic.Expressions.Values.Decimal))}, _
                                                               New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.Boolean)))
            _signatures.Add(__SignatureIntegerDecimal)

            __SignatureDecimalInteger = New FunctionSignature(New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(Enhancements.Basic.Expressions.Values.Decimal)), _
                                                                                                 New FunctionSignatureParameter("SecondValue", GetType(Enhancements.Basic.Expressions.Values.Integer))}, _
                                                               New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.Boolean)))
            _signatures.Add(__SignatureDecimalInteger)

            __SignatureDecimalDecimal = New FunctionSignature(New FunctionSignatureParameter() {New FunctionSignatureParameter("FirstValue", GetType(Enhancements.Basic.Expressions.Values.Decimal)), _
                                                                                                 New FunctionSignatureParameter("SecondValue", GetType(Enhancements.Basic.Expressions.Values.Decimal))}, _
                                                               New FunctionSignatureResult(GetType(Enhancements.Basic.Expressions.Values.Boolean)))
            _signatures.Add(__SignatureDecimalDecimal)

            ' To add an overload, create its field, add it to the list before this line, and add a
            ' branch to Solve.
            __Signatures = _signatures.ToArray()

        End Sub

        ' ********************************************************************************

        Public Sub New()
            ' The function is registered under the name LowerThan and bound to the
            ' Operators.LowerThan type with the value 750.
            MyBase.New(NameOf(LowerThan),
                       __Signatures,
                       New FunctionOperator(GetType(Enhancements.Basic.Expressions.Operators.LowerThan),
                                            750)
                      )
        End Sub

        ' ********************************************************************************

        Public Overrides Function Solve(ByVal _signature As FunctionSignature,
                                        ByVal _parametersValues() As Object) As Object

            ' If no branch matches, Nothing is returned instead of a boolean.
            Dim _result As Object = Nothing
            ' Indexes 0 and 1 are read without a length check, so callers must supply at least two
            ' values.
            If _signature.Equals(__SignatureStringString) Then
                _result = __SolveSignatureStringString(_parametersValues(0),
                                                       _parametersValues(1))
            ElseIf _signature.Equals(__SignatureDateTimeDateTime) Then
                _result = __SolveSignatureDateTimeDateTime(_parametersValues(0),
                                                           _parametersValues(1))
            ElseIf _signature.Equals(__SignatureIntegerInteger) Then
                _result = __SolveSignatureIntegerInteger(_parametersValues(0),
                                                         _parametersValues(1))
            ElseIf _signature.Equals(__SignatureIntegerDecimal) Then
                _result = __SolveSignatureIntegerDecimal(_parametersValues(0),
                                                         _parametersValues(1))
            ElseIf _signature.Equals(__SignatureDecimalInteger) Then
                _result = __SolveSignatureDecimalInteger(_parametersValues(0),
                                                         _parametersValues(1))
            ElseIf _signature.Equals(__SignatureDecimalDecimal) Then
                _result = __SolveSignatureDecimalDecimal(_parametersValues(0),
                                                         _parametersValues(1))
            End If
            Return _result

        End Function

        ' ********************************************************************************

        Private Function __SolveSignatureStringString(ByVal _firstvalue As Object,
                                                      ByVal _secondvalue As Object) As Boolean

            Dim _firstvalueCasted As String = _firstvalue
            Dim _secondvalueCasted As String = _secondvalue

            ' CompareOrdinal uses raw code-unit order and returns a negative number only when the
            ' first string sorts earlier. "apple" < "banana" is True, "Zebra" < "apple" is True
            ' because uppercase letters have lower codes, and equal strings give False.
            Dim _result As Boolean = (String.CompareOrdinal(_firstvalueCasted,
                                                            _secondvalueCasted) < 0)

            Return _result

        End Function

        ' ********************************************************************************

        Private Function __SolveSignatureDateTimeDateTime(ByVal _firstvalue As Object,
                                                          ByVal _secondvalue As Object) As Boolean

            Dim _firstvalueCasted As DateTime = _firstvalue
            Dim _secondvalueCasted As DateTime = _secondvalue

            ' DateTime ordering uses ticks alone and ignores Kind, so identical clock readings are
            ' never less than each other.
            Dim _result As Boolean = (_firstvalueCasted < _secondvalueCasted)

            Return _result

        End Function

        ' ********************************************************************************

        Private Function __SolveSignatureIntegerInteger(ByVal _firstvalue As Object,
                                                        ByVal _secondvalue As Object) As Boolean

            ' Integer-typed expression values are read as Long, not as the 32-bit VB Integer.
            Dim _firstvalueCasted As Long = _firstvalue
            Dim _secondvalueCasted As Long = _secondvalue

            Dim _result As Boolean = (_firstvalueCasted < _secondvalueCasted)

            Return _result

        End Function

        ' ********************************************************************************

        Private Function __SolveSignatureIntegerDecimal(ByVal _firstvalue As Object,
                                                        ByVal _secondvalue As Object) As Boolean

            Dim _firstvalueCasted As Long = _firstvalue
            Dim _secondvalueCasted As Decimal = _secondvalue

            ' The Long operand is widened to Decimal before comparing: 3 < 3.5D is True, and 3 <
            ' 3.0D is False because the values are equal.
            Dim _result As Boolean = (_firstvalueCasted < _secondvalueCasted)

            Return _result

        End Function

        ' ********************************************************************************

        Private Function __SolveSignatureDecimalInteger(ByVal _firstvalue As Object,
                                                        ByVal _secondvalue As Object) As Boolean

            Dim _firstvalueCasted As Decimal = _firstvalue
            Dim _secondvalueCasted As Long = _secondvalue

            ' With Decimal on the left, 2.5D < 3 is True and 3.0D < 3 is False.
            Dim _result As Boolean = (_firstvalueCasted < _secondvalueCasted)

            Return _result

        End Function

        ' ********************************************************************************

        Private Function __SolveSignatureDecimalDecimal(ByVal _firstvalue As Object,
                                                        ByVal _secondvalue As Object) As Boolean

            Dim _firstvalueCasted As Decimal = _firstvalue
            Dim _secondvalueCasted As Decimal = _secondvalue

            ' Scale does not affect the comparison, so 1.50D < 1.5D is False.
            Dim _result As Boolean = (_firstvalueCasted < _secondvalueCasted)

            Return _result

        End Function

    End Class

End Namespace
