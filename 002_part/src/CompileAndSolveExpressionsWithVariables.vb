' Wraps a Compiler built in the constructor and exposes one call that compiles expression text and
' then solves it, returning the result as an Object. Compiling and solving sit in separate Try
' blocks, so the ApplicationException message shows which stage failed, and the library exception
' is kept as its InnerException. The constructor also subscribes a private handler to the
' compiler's ExpressionVariablesTypesRequest event, so that handler runs whenever the compiler
' raises the event.
Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Expressions.Functions

'-----------------------------------------------------------
' Define a helper class to compile and solve any expression.
'-----------------------------------------------------------
Public Class CompileAndSolveExpressionsWithVariables

    '-----------------------------------------------------------
    ' Variables for task : Compile and Solve Expressions.
    '-----------------------------------------------------------
    Private __Compiler As Compiler = Nothing

    '-----------------------------------------------------------
    ' Define tasks to compile and solve expressions.
    '-----------------------------------------------------------
    Public Function CompileAndSolve(ByVal _expressionText As String) As Object

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _expression As Expression = Nothing, _resultValue As Object = Nothing

        '-----------------------------------------------------------
        ' Try to compile expression from string.
        '-----------------------------------------------------------
        Try

            ' Uses the compiler created in the constructor; each instance has its own compiler, so
            ' its settings and the event handler belong to that instance.
            _expression = Me.__Compiler.Compile(_expressionText)

        Catch _exception As Enhancements.Basic.Expressions.Exception

            ' Only the library's own Exception type is wrapped here; any other exception escapes
            ' unwrapped, and on this path _expression stays Nothing, so the solving block below is
            ' never reached.
            Throw New ApplicationException("Compilation generated an error.", _exception)

        End Try

        '-----------------------------------------------------------
        ' Try to obtain result value.
        '-----------------------------------------------------------
        Try

            Dim _expressionVariable As ExpressionVariable
            Dim _expressionVariableName As String
            Dim _expressionVariableType As Type
            Dim _expressionVariableUnderliningType As Type

            For Each _expressionVariable In _expression.Variables
                _expressionVariableName = _expressionVariable.Name
                _expressionVariableType = _expressionVariable.Type
                _expressionVariableUnderliningType = _expressionVariable.UnderlyingType
            Next

            ' Solve evaluates the compiled expression, and its value is passed back unchanged as
            ' an Object, so the caller has to inspect its runtime type.
            _resultValue = _expression.Solve()

        Catch _exception As Enhancements.Basic.Expressions.Exception

            ' As with compilation, only the library's Exception is wrapped; other exceptions pass
            ' through unchanged.
            Throw New ApplicationException("Solving generated an error.", _exception)

        End Try

        ' Reached only when both stages succeed, so a Nothing here comes from Solve itself.
        Return _resultValue

    End Function

    '-----------------------------------------------------------
    ' Define constructors.
    '-----------------------------------------------------------
    Public Sub New()

        '-----------------------------------------------------------
        ' Create a new instance.
        '-----------------------------------------------------------
        MyBase.New()

        '-----------------------------------------------------------
        ' Create a new compiler.
        '-----------------------------------------------------------
        Me.__Compiler = New Compiler(True, True, True, True, True, True, True, New [Function]() {})

        '-----------------------------------------------------------
        ' Add handlers to events.
        '-----------------------------------------------------------
        AddHandler Me.__Compiler.ExpressionVariablesTypesRequest, AddressOf Me.__ExpressionVariablesTypesRequest

    End Sub

    '-----------------------------------------------------------
    ' Define tasks handling events.
    '-----------------------------------------------------------
    Private Sub __ExpressionVariablesTypesRequest(ByVal _sender As Object, ByVal _data As CompilerExpressionVariablesTypesRequestEventArgs)

        '-----------------------------------------------------------
        ' Propose a type for each variable.
        '-----------------------------------------------------------
        Dim _variable As CompilerExpressionVariablesTypesRequestEventArgsVariable
        Dim _variableName As String

        For Each _variable In _data.Variables
            _variableName = _variable.Name
        Next

    End Sub

End Class
