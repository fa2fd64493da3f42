Imports System.Globalization
Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Expressions.Functions
Imports Ops = Enhancements.Basic.Expressions.Operators

Namespace Basic

    ''' <summary>
    ''' A function a program adds to the compiler: IsBetween(value, minimum, maximum) over integers,
    ''' bounds included. Name, signatures and operator are given, so it also serves wrong definitions.
    ''' </summary>
    Public NotInheritable Class ExpressionsCustomFunction
        Inherits [Function]

        ''' <summary>
        ''' The constructor only forwards to [Function]. The WrongFunctions rows show that the base
        ''' constructor validates the name, signatures and operator, and throws from here when they
        ''' are wrong.
        ''' </summary>
        Public Sub New(name As String, signatures As FunctionSignature(), [operator] As FunctionOperator)
            MyBase.New(name, signatures, [operator])
        End Sub

        ''' <summary>
        ''' Values arrive in signature order: value, minimum, maximum. Each is widened with CLng
        ''' before comparing, and both bounds are inclusive. For IsBetween(5, 1, 10), 5 &gt;= 1 and
        ''' 5 &lt;= 10 gives True; for (0, 1, 10), AndAlso stops at 0 &gt;= 1, giving False.
        ''' </summary>
        Public Overrides Function Solve(signature As FunctionSignature, values As Object()) As Object
            Return CLng(values(0)) >= CLng(values(1)) AndAlso CLng(values(0)) <= CLng(values(2))
        End Function

    End Class

    ''' <summary>
    ''' Expressions are compiled from text by Compiler and then solved. Failures are checked by the
    ''' exact exception type that Compile, Solve, variable assignment or a constructor throws.
    ''' </summary>
    Public Class ExpressionsTests

        ''' <summary>
        ''' Parameters are named P0, P1… from their position through Select's index overload. The
        ''' result type is always Values.Boolean, so this helper only suits predicate functions such
        ''' as IsBetween.
        ''' </summary>
        Private Shared Function Signature(ParamArray types As Type()) As FunctionSignature
            Dim parameters = types.Select(Function(t, i) New FunctionSignatureParameter("P" & i, t)).ToArray()
            Return New FunctionSignature(parameters, New FunctionSignatureResult(GetType(Values.Boolean)))
        End Function

        ''' <summary>
        ''' Every test compiler gets all seven flags True plus any extra functions. The theories
        ''' rely on built-ins such as Add, Year and PadLeft being present. Passing only an empty
        ''' function array is rejected (the "no function" row).
        ''' </summary>
        Private Shared Function NewCompiler(ParamArray additional As [Function]()) As Compiler
            Return New Compiler(True, True, True, True, True, True, True, additional)
        End Function

        ''' <summary>The result's type name and its invariant text, e.g. "Int64:2".</summary>
        Private Shared Function Show(result As Object) As String
            ' Dates use a fixed pattern and every value uses the invariant culture, so the
            ' expected text does not depend on the machine's culture; e.g. 2.5D shows as "2.5",
            ' never "2,5". The prefix is the runtime type name, so integer results show as Int64.
            Dim text = If(TypeOf result Is Date, CDate(result).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture), Convert.ToString(result, CultureInfo.InvariantCulture))
            Return result.GetType().Name & ":" & text
        End Function

        ''' <summary>
        ''' Every requested variable is given the supported value type named "Integer". Single
        ''' throws if that name matches no type or several. Such variables then take Long values, as
        ''' the tests assign 3L and 4L.
        ''' </summary>
        Private Shared Function IntegerTypesHandler() As EventHandler(Of CompilerExpressionVariablesTypesRequestEventArgs)
            Return Sub(sender, e)
                       For Each variable In e.Variables
                           variable.Type = Compiler.SupportedValuesTypes.Single(Function(t) t.Name = "Integer")
                       Next
                   End Sub
        End Function

        ' Every built-in group, and the samples the program offers its users.
        <Theory>
        <InlineData("1+1", "Int64:2")>
        <InlineData("5*3^2", "Int64:45")>
        <InlineData("4 % 3", "Decimal:1")>
        <InlineData("10/4", "Decimal:2.5")>
        <InlineData("-2^2", "Int64:-4")>
        <InlineData("18=9*2 and 99=100-1", "Boolean:True")>
        <InlineData("Not True", "Boolean:False")>
        <InlineData("True Or False", "Boolean:True")>
        <InlineData("#2009-12-15#<#2010-01-01#", "Boolean:True")>
        <InlineData("""I"" + "" was "" + ""concatenated!""", "String:I was concatenated!")>
        <InlineData("Contains(""Expressions"",""x"")", "Boolean:True")>
        <InlineData("IndexOf(""aeiou"",""a"")", "Int64:0")>
        <InlineData("Substring(""abcdef"",1,3)", "String:bcd")>
        <InlineData("PadLeft(""7"",""0"",3)", "String:007")>
        <InlineData("PadLeft(""7"",""0"",-1)", "String:7")>
        <InlineData("DateTimeAdd(#2009-12-15 10:48:59#,30,""d"")", "DateTime:2010-01-14 10:48:59")>
        <InlineData("Year(#2009-12-15 10:48:59#)", "Int64:2009")>
        <InlineData("ToInteger(12.7D)", "Int64:12")>
        <InlineData("ToString(45)", "String:45")>
        <InlineData("IsBoolean(""true"")", "Boolean:True")>
        <InlineData("IsDecimal(""12.5D"")", "Boolean:True")>
        Public Sub BuiltinFunctionsCompileAndSolve(text As String, expected As String)
            ' Worked cases from the data. "%" and "/" yield Decimal while "+", "*" and "^" stay
            ' Int64. "-2^2" is -4, so unary minus applies after the power. Adding 30 days with "d"
            ' crosses into 2010. ToInteger(12.7D) truncates to 12. A negative PadLeft length
            ' returns the text unchanged.
            Assert.Equal(expected, Show(NewCompiler().Compile(text).Solve()))
        End Sub

        <Fact>
        Public Sub VariablesGetTypesFromTheRequestAndValuesFromTheCaller()
            Dim compiler = NewCompiler()
            ' Types are requested during Compile (WrongVariablesTypesRequestIsReported shows
            ' Compile failing without a handler), so the handler must be attached first.
            AddHandler compiler.ExpressionVariablesTypesRequest, IntegerTypesHandler()
            Dim expression = compiler.Compile("$price*$qty+1")
            ' Names keep their "$" and are listed in order of first appearance, which is why index
            ' 0 is $price.
            Assert.Equal({"$price", "$qty"}, expression.Variables.Select(Function(v) v.Name))
            expression.Variables(0).Value = 3L
            expression.Variables(1).Value = 4L
            ' Solve returns a boxed Long here: 3 * 4 + 1 = 13.
            Assert.Equal(13L, expression.Solve())
        End Sub

        <Fact>
        Public Sub CustomFunctionIsCalledByName()
            ' With no operator, the function can only be reached by name. Its single signature
            ' takes three Integers, matching the three literals below.
            Dim isBetween As New ExpressionsCustomFunction("IsBetween", {Signature(GetType(Values.Integer), GetType(Values.Integer), GetType(Values.Integer))}, Nothing)
            Dim compiler = NewCompiler(isBetween)
            ' The compiler lists the very instance it was given among its functions.
            Assert.Contains(isBetween, compiler.Functions)
            Assert.Equal(True, compiler.Compile("IsBetween(5, 1, 10)").Solve())
            ' A lower-case name still resolves, so function names match without regard to case. 0
            ' is below the minimum 1, so the result is False.
            Assert.Equal(False, compiler.Compile("isbetween(0,1,10)").Solve())
        End Sub

        <Fact>
        Public Sub SupportedTypesAndFunctionsAreListed()
            Dim operators = Compiler.SupportedOperatorsTypes
            ' Exactly 15 operator types. The eight checked below are a subset, so adding or
            ' dropping an operator changes this count.
            Assert.Equal(15, operators.Length)
            For Each t In {GetType(Ops.Minus), GetType(Ops.Not), GetType(Ops.Or), GetType(Ops.LowerThan), GetType(Ops.HigherThan), GetType(Ops.LowerOrEquals), GetType(Ops.HigherOrEquals), GetType(Ops.Plus)}
                Assert.Contains(t, operators)
            Next
            ' Sorting the names makes the check independent of the order in which
            ' SupportedValuesTypes lists the five value types.
            Assert.Equal({"Boolean", "DateTime", "Decimal", "Integer", "String"}, Compiler.SupportedValuesTypes.Select(Function(t) t.Name).OrderBy(Function(n) n))
            Dim names = NewCompiler().Functions.Select(Function(f) f.Name).ToArray()
            ' The list includes functions behind operators (Add, Complement, LowerThan) as well as
            ' named ones such as PadLeft.
            For Each name In {"ToBoolean", "Add", "IsInteger", "Complement", "LowerThan", "PadLeft", "DateTimeAdd"}
                Assert.Contains(name, names)
            Next
        End Sub

        ' The representation names each call, and compiles back to the same result.
        <Theory>
        <InlineData("1 + 2*3", "Add(1,Multiply(2,3))")>
        <InlineData("not TRUE", "Complement(True)")>
        <InlineData("ToInteger(12.7D) + 1", "Add(ToInteger(12.7D),1)")>
        <InlineData("Year(#2009-12-15#)", "Year(#2009-12-15 00:00:00.000#)")>
        <InlineData("Length(""a\\b"")", "Length(""a\\b"")")>
        <InlineData("Length(""a\034b"")", "Length(""a\034b"")")>
        Public Sub RepresentationNamesTheCallsAndCompilesBack(text As String, expected As String)
            ' ToRepresentation writes each operator as its function call, with nesting that
            ' follows priority: "1 + 2*3" becomes Add(1,Multiply(2,3)). Booleans are normalised to
            ' True, dates gain time and milliseconds, and string escapes are kept as written.
            Dim compiler = NewCompiler()
            Dim expression = compiler.Compile(text)
            Assert.Equal(expected, expression.ToRepresentation())
            ' The representation must itself compile and solve to the same value, so it cannot
            ' drop suffixes such as D or change escapes.
            Assert.Equal(expression.Solve(), compiler.Compile(expected).Solve())
        End Sub

        ' Operator priorities and left-to-right order, unary operators, case-insensitive names and
        ' the longest operator first, and the signature chosen by the operand types.
        <Theory>
        <InlineData("2*3+4*5", "Int64:26")>
        <InlineData("1+2*3^2-4/2", "Decimal:17")>
        <InlineData("10-2-3", "Int64:5")>
        <InlineData("100/10/5", "Decimal:2")>
        <InlineData("2^3^2", "Int64:64")>
        <InlineData("(1+2)*3", "Int64:9")>
        <InlineData("True Or False And False", "Boolean:True")>
        <InlineData("Not 1=2", "Boolean:True")>
        <InlineData("NOT true OR false", "Boolean:False")>
        <InlineData("2*(-3)", "Int64:-6")>
        <InlineData("+3", "Int64:3")>
        <InlineData("year(#2009-12-15#)", "Int64:2009")>
        <InlineData("1<=1", "Boolean:True")>
        <InlineData("1<>1", "Boolean:False")>
        <InlineData("2>=3", "Boolean:False")>
        <InlineData("3>2", "Boolean:True")>
        <InlineData("12.5d+1", "Decimal:13.5")>
        <InlineData("""a""+""b""", "String:ab")>
        Public Sub RulesDecideTheResult(text As String, expected As String)
            ' Tracing "1+2*3^2-4/2": 3^2 is 9, 2*9 is 18, 1+18 is 19, 4/2 is Decimal 2, and 19-2
            ' gives Decimal 17. "2^3^2" is (2^3)^2 = 64, not 512, so even "^" runs left to right.
            ' "True Or False And False" is True only if And is applied before Or. "NOT true OR
            ' false" is False because Not binds tighter than Or.
            Assert.Equal(expected, Show(NewCompiler().Compile(text).Solve()))
        End Sub

        <Fact>
        Public Sub VariableNamesIgnoreCase()
            Dim compiler = NewCompiler()
            AddHandler compiler.ExpressionVariablesTypesRequest, IntegerTypesHandler()
            ' "$a" and "$A" name one variable, so a single value feeds both factors: 3 * 3 = 9.
            Dim expression = compiler.Compile("$a*$A")
            Assert.Single(expression.Variables)
            expression.Variables(0).Value = 3L
            Assert.Equal(9L, expression.Solve())
        End Sub

        <Theory>
        <InlineData("", GetType(CompilerExpressionIsEmptyException))>
        <InlineData("   ", GetType(CompilerExpressionHasWhiteSpaceTokensOnlyException))>
        <InlineData("1.5", GetType(CompilerExpressionHasUndeterminedTokensException))>
        <InlineData("Foo(1)", GetType(CompilerExpressionHasUndeterminedTokensException))>
        <InlineData("""abc", GetType(CompilerExpressionStringsDelimitersCountIsValidNotException))>
        <InlineData("""a\x""", GetType(CompilerExpressionStringsAreValidNotException))>
        <InlineData("#2009", GetType(CompilerExpressionDateTimesDelimitersCountIsValidNotException))>
        <InlineData("#2009-13-45#", GetType(CompilerExpressionDateTimesAreValidNotException))>
        <InlineData("#٢٠٠٩-12-15#", GetType(CompilerExpressionDateTimesAreValidNotException))>
        <InlineData("(1+2", GetType(CompilerExpressionLevelsDelimitersCountAreEqualNotException))>
        <InlineData(")1(", GetType(CompilerExpressionLevelsDelimitersAreValidNotException))>
        <InlineData("()", GetType(CompilerExpressionLevelWhenEmptyMustBePrecededByFunctionNameException))>
        <InlineData("(1,2)", GetType(CompilerExpressionLevelWhenWithTwoOrMoreParametersMustBePrecededByFunctionNameException))>
        <InlineData("Year(1)", GetType(CompilerExpressionFunctionNameAndParametersHaveNoCorrespondingFunctionSignatureException))>
        <InlineData("1++1", GetType(CompilerExpressionSubexpressionContainsAdjacentOperatorsException))>
        <InlineData("1+", GetType(CompilerExpressionSubexpressionEndsWithOperatorException))>
        <InlineData("1 2", GetType(CompilerExpressionSubexpressionContainsAdjacentValuesOrVariablesOrFunctionCallsException))>
        <InlineData("1,2", GetType(CompilerExpressionFunctionParametersAreOnlyAllowedInsideLevelsException))>
        <InlineData("Substring(,1,2)", GetType(CompilerExpressionSubexpressionStartsWithFunctionParametersSeparatorException))>
        <InlineData("Substring(""a"",,2)", GetType(CompilerExpressionSubexpressionContainsAdjacentFunctionParametersSeparatorsException))>
        <InlineData("Substring(""a"",1,)", GetType(CompilerExpressionSubexpressionEndsWithFunctionParametersSeparatorException))>
        <InlineData("1+True", GetType(CompilerExpressionSubexpressionOperatorHasNoCorrespondingFunctionSignatureException))>
        <InlineData("1+Year", GetType(CompilerExpressionSubexpressionTokenTypeIsValidNotException))>
        <InlineData("Year", GetType(CompilerExpressionRootTokenTypeIsValidNotException))>
        Public Sub WrongTextIsNotCompiled(text As String, expected As Type)
            ' Each text trips a different stage. "1.5" lacks the D suffix that "12.5D" carries, so
            ' it is undetermined, as is the unknown name Foo. A bare function name fails as the
            ' root ("Year") or inside a subexpression ("1+Year"). "1+True" finds no Add signature
            ' for Integer and Boolean. A year written in non-ASCII digits is rejected as a date.
            Assert.Throws(expected, Function() NewCompiler().Compile(text))
        End Sub

        ' 0: the handler throws; 1: no handler sets a type; 2: a type that is no value type.
        <Theory>
        <InlineData(0, GetType(CompilerExpressionVariablesTypesRequestAbortedException))>
        <InlineData(1, GetType(CompilerExpressionVariableTypeIsValidNotException))>
        <InlineData(2, GetType(CompilerExpressionVariableTypeIsValidNotException))>
        Public Sub WrongVariablesTypesRequestIsReported(handling As Integer, expected As Type)
            ' With handling 1 no handler is attached, so the variable's type is never set.
            Dim compiler = NewCompiler()
            If handling = 0 Then AddHandler compiler.ExpressionVariablesTypesRequest, Sub(s, e) Throw New InvalidOperationException()
            ' GetType(String) is a CLR type, not one of Compiler.SupportedValuesTypes, so it is
            ' rejected like a missing type.
            If handling = 2 Then AddHandler compiler.ExpressionVariablesTypesRequest, Sub(s, e) e.Variables(0).Type = GetType(String)
            Assert.Throws(expected, Function() compiler.Compile("$a+1"))
        End Sub

        <Fact>
        Public Sub WrongValuesAreReportedWhenSolving()
            Dim compiler = NewCompiler()
            AddHandler compiler.ExpressionVariablesTypesRequest, IntegerTypesHandler()
            Dim expression = compiler.Compile("$a+1")
            ' Solving before a value is assigned fails, so every variable must be given a value
            ' first.
            Assert.Throws(Of ExpressionVariableValueIsValidNotException)(Function() expression.Solve())
            ' A value of the wrong kind is rejected at assignment, before any Solve.
            Assert.Throws(Of ExpressionVariableValueIsValidNotException)(Sub() expression.Variables(0).Value = "1")
            ' Errors inside a function call are wrapped in ExpressionFunctionCallSolvingException.
            ' Here the inner exception for 1/0 is OverflowException.
            Dim failure = Assert.Throws(Of ExpressionFunctionCallSolvingException)(Function() compiler.Compile("1/0").Solve())
            Assert.IsType(Of OverflowException)(failure.InnerException)
            Assert.Throws(Of ExpressionFunctionCallSolvingException)(Function() compiler.Compile("ToInteger(""abc"")").Solve())
        End Sub

        Public Shared ReadOnly Property WrongFunctions As TheoryData(Of String, Func(Of Object), Type)
            Get
                ' A lambda, so each call builds a fresh signature. The "equal signatures" row thus
                ' shows that duplicates are detected by content, not by reference.
                Dim twoIntegers = Function() Signature(GetType(Values.Integer), GetType(Values.Integer))
                ' Rows with CompilerFunctionsAreValidNotException fail when the compiler is built.
                ' These cover an empty function list, a name clashing with a built-in even in
                ' another case, and an operator plus signature already taken by the built-in Plus.
                ' The other rows fail in the Function, FunctionOperator constructors themselves,
                ' so they need no compiler.
                Return New TheoryData(Of String, Func(Of Object), Type) From {
                    {"no function", Function() New Compiler(New [Function]() {}), GetType(CompilerFunctionsAreValidNotException)},
                    {"built-in name", Function() NewCompiler(New ExpressionsCustomFunction("Add", {twoIntegers()}, Nothing)), GetType(CompilerFunctionsAreValidNotException)},
                    {"built-in name in other case", Function() NewCompiler(New ExpressionsCustomFunction("ADD", {twoIntegers()}, Nothing)), GetType(CompilerFunctionsAreValidNotException)},
                    {"operator and signature taken", Function() NewCompiler(New ExpressionsCustomFunction("Plus2", {twoIntegers()}, New FunctionOperator(GetType(Ops.Plus), 1))), GetType(CompilerFunctionsAreValidNotException)},
                    {"operator name", Function() New ExpressionsCustomFunction("and", {twoIntegers()}, Nothing), GetType(FunctionNameIsValidNotException)},
                    {"boolean name", Function() New ExpressionsCustomFunction("TRUE", {twoIntegers()}, Nothing), GetType(FunctionNameIsValidNotException)},
                    {"not an identifier", Function() New ExpressionsCustomFunction("1a", {twoIntegers()}, Nothing), GetType(FunctionNameIsValidNotException)},
                    {"empty name", Function() New ExpressionsCustomFunction("", {twoIntegers()}, Nothing), GetType(FunctionNameIsValidNotException)},
                    {"no signature", Function() New ExpressionsCustomFunction("Fx", New FunctionSignature() {}, Nothing), GetType(FunctionSignaturesAreValidNotException)},
                    {"equal signatures", Function() New ExpressionsCustomFunction("Fx", {twoIntegers(), twoIntegers()}, Nothing), GetType(FunctionSignaturesAreValidNotException)},
                    {"operator of three", Function() New ExpressionsCustomFunction("Fx", {Signature(GetType(Values.Integer), GetType(Values.Integer), GetType(Values.Integer))}, New FunctionOperator(GetType(Ops.Plus), 1)), GetType(FunctionOperatorIsValidNotException)},
                    {"unknown operator", Function() New FunctionOperator(GetType(String), 1), GetType(FunctionOperatorOperatorIsValidNotException)}
                }
            End Get
        End Property

        <Theory>
        <MemberData(NameOf(WrongFunctions))>
        Public Sub WrongFunctionsAreRejected(name As String, create As Func(Of Object), expected As Type)
            ' The factory runs inside Assert.Throws, which needs the exact exception type.
            Assert.Throws(expected, create)
        End Sub

    End Class

End Namespace
