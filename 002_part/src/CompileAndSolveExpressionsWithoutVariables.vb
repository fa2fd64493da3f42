Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Expressions.Functions

'-----------------------------------------------------------
' Define a helper class to compile and solve any expression.
'-----------------------------------------------------------
Public Class CompileAndSolveExpressionsWithoutVariables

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

            ' Only library exceptions are wrapped. The message tells a compile failure from a
            ' solve failure, and the inner exception keeps the cause. Any other exception type
            ' propagates unwrapped.
            _expression = Me.__Compiler.Compile(_expressionText)

        Catch _exception As Enhancements.Basic.Expressions.Exception

            Throw New ApplicationException("Compilation generated an error.", _exception)

        End Try

        '-----------------------------------------------------------
        ' Try to obtain result value.
        '-----------------------------------------------------------
        Try

            ' Reached only when Compile did not throw. A compile failure has already left the
            ' method through the rethrow above.
            _resultValue = _expression.Solve()

        Catch _exception As Enhancements.Basic.Expressions.Exception

            Throw New ApplicationException("Solving generated an error.", _exception)

        End Try

        ' Holds whatever Solve returned, which can be Nothing.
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
        ' Create a new compiler without variables.
        '-----------------------------------------------------------
        Me.__Compiler = New Compiler(True, True, True, True, True, True, True, New [Function]() {})

    End Sub

End Class
