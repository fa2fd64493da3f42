' Runs the expression window. Each Enter key press or button click compiles the typed text with
' the shared compiler, asks for variable values when the expression has any, solves it, and shows
' the result or a readable error, a rendering of the compiled tree and the elapsed time. Every
' attempt, failed or not, is appended to UsedExpressionCollection and shown as a button whose
' click reloads that text. The six timestamp fields are shared by the compile routine, the
' variables-types-request handler and the time calculation. The time spent in the types dialog is
' subtracted from the compile span.
Imports Enhancements.Basic.Expressions
Imports System.Windows
Imports PreEmptive.Attributes

Partial Public Class ControlAction

#Region " constructors "

    ''' <summary>
    ''' Order matters here: stored expressions become buttons first, then the result areas are
    ''' collapsed, and only then is the handler attached to the shared compiler.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        __CurrentExpressionTextbox.Text = String.Empty
        __CurrentExpressionProcessButton.ToolTip = _
        (
          "Compile and solve" & _
          vbCrLf & _
          "shortcut: enter"
        )

        __PopulateUsedExpressionsArea()
        __ClearCurrentExpressionArea()
        AddHandler Application.Compiler.ExpressionVariablesTypesRequest, AddressOf __Compiler_ExpressionVariablesTypesRequest

    End Sub

#End Region

#Region " event handlers "

  ''' <summary>
  ''' Adds one button per stored expression, in collection order; an empty collection adds none.
  ''' </summary>
  Private Sub __PopulateUsedExpressionsArea()
    Dim expression As UsedExpression
    For expressionIndex = 0 To UsedExpressionCollection.Count - 1
      expression = UsedExpressionCollection.Item(expressionIndex)
      __AddUsedExpressionButton(expression)
    Next
  End Sub

  ''' <summary>
  ''' The expression is stored as the button's DataContext so the click handler can recover its
  ''' text. The tooltip reads, for example, "Expression: a+1", "Variables:", "    a (Integer): 2", a
  ''' blank line, then "Result: 3".
  ''' </summary>
  Private Sub __AddUsedExpressionButton(_usedExpression As UsedExpression)
    Dim expressionButton As New Controls.Button
    expressionButton.DataContext = _usedExpression
    expressionButton.Style = CType(FindResource("UsedExpressionStyle"), Style)

    Dim expressionButtonToolTipText As String = String.Empty
    expressionButtonToolTipText &= ("Expression: " & _usedExpression.Text & vbCrLf)
    ' The Variables section is written only when at least one variable exists; otherwise the
    ' tooltip goes straight to the blank line.
    If _usedExpression.Variables.Count >= 1 Then
      'show expression's variables
      expressionButtonToolTipText &= ("Variables:" & vbCrLf)
      For Each variable In _usedExpression.Variables
        If variable.Value Is Nothing Then
          expressionButtonToolTipText &= ("    " & variable.Name & " (" & variable.Type & "): " & "#null#" & vbCrLf)
        Else
          expressionButtonToolTipText &= ("    " & variable.Name & " (" & variable.Type & "): " & variable.Value.ToString & vbCrLf)
        End If
      Next
    End If
    expressionButtonToolTipText &= vbCrLf

    ' A result value takes precedence over an error; when both are Nothing the tooltip ends after
    ' the blank line.
    If _usedExpression.ResultValue IsNot Nothing Then
      'show expression's result value
      expressionButtonToolTipText &= ("Result: " & _usedExpression.ResultValue.ToString)
    ElseIf _usedExpression.ResultExceptionType IsNot Nothing Then
      'show expression's resulting error
      expressionButtonToolTipText &= ("Resulting error: " & _usedExpression.ResultExceptionType)
    End If
    expressionButton.ToolTip = expressionButtonToolTipText

    __UsedExpressionsArea.Children.Add(expressionButton)
    ' Scrolling to the bottom keeps the newest button in view.
    __UsedExpressionsAreaScroller.ScrollToBottom()

    AddHandler expressionButton.Click, AddressOf __UsedExpressionButton_Click
  End Sub

  <Feature("ExpressionReused")>
  Private Sub __UsedExpressionButton_Click(_sender As Object, _data As RoutedEventArgs)
    ' Only copies the text; the resulting TextChanged hides the old result, and nothing is
    ' compiled until Enter or a click.
    __CurrentExpressionTextbox.Text = DirectCast((DirectCast(_sender, Controls.Button).DataContext), UsedExpression).Text
    __CurrentExpressionTextbox.Focus()
  End Sub

  <Feature("ProcessExpressionByClick")>
  Private Sub __CurrentExpressionProcessButton_MouseLeftButtonUp(_sender As Object, _data As Input.MouseButtonEventArgs) Handles __CurrentExpressionProcessButton.MouseLeftButtonUp
    __CompileAndSolveCurrentExpression()
  End Sub

  <Feature("ProcessExpressionByKeyboard")>
  Private Sub __CurrentExpressionTextbox_KeyUp(_sender As Object, _arguments As Input.KeyEventArgs) Handles __CurrentExpressionTextbox.KeyUp
    ' Enter and Return are the same WPF key value, so either test matches the same key; the key is
    ' marked handled before processing.
    If _arguments.Key = Input.Key.Enter Or _arguments.Key = Input.Key.Return Then
      _arguments.Handled = True
      __CompileAndSolveCurrentExpression()
    End If
  End Sub

  ''' <summary>
  ''' Any edit hides the previous result so it never sits next to text it was not computed from.
  ''' </summary>
  Private Sub __CurrentExpressionTextbox_TextChanged(_sender As Object, _data As Controls.TextChangedEventArgs) Handles __CurrentExpressionTextbox.TextChanged
    __ClearCurrentExpressionArea()
  End Sub

  Private Sub __ClearCurrentExpressionArea()
    __CurrentExpressionResultValueArea.Visibility = Visibility.Collapsed
    __CurrentExpressionResultExceptionArea.Visibility = Visibility.Collapsed
    __CurrentExpressionExecutionArea.Visibility = Visibility.Collapsed
    __CurrentExpressionExecutionTimeLabel.Visibility = Visibility.Collapsed
  End Sub

#End Region

#Region " utilities "

  ''' <summary>
  ''' Matches on the exception's type name rather than its type, so a class with a listed name in
  ''' any namespace maps the same way. Unlisted exceptions fall back to the bare name, e.g.
  ''' "DivideByZeroException". Two different signature failures share one message.
  ''' </summary>
  Private Function __DetermineExceptionMessage(_exception As Exception) As String
    Dim result As String = String.Empty
    Dim _exceptionTypeName As String = _exception.GetType.Name
    Select Case _exceptionTypeName
      Case "IsNullException", "CompilerExpressionIsEmptyException"
          result = "Can not be empty"
      Case "CompilerExpressionStringsDelimitersCountIsValidNotException"
          result = "Strings delimiters count is invalid"
      Case "CompilerExpressionStringsAreValidNotException"
          result = "At least one string is invalid"
      Case "CompilerExpressionDateTimesDelimitersCountIsValidNotException"
          result = "DateTime's delimiters count is invalid"
      Case "CompilerExpressionDateTimesAreValidNotException"
          result = "At least one dateTime is invalid"
      Case "CompilerExpressionLevelsDelimitersCountAreEqualNotException"
          result = "Parenthesis count is invalid"
      Case "CompilerExpressionLevelsDelimitersAreValidNotException"
          result = "Levels nesting is invalid"
      Case "CompilerExpressionHasUndeterminedTokensException"
          result = "Some parts of the expression are incorrect"
      Case "CompilerExpressionHasWhiteSpaceTokensOnlyException"
          result = "Expression only contains white-space"
      Case "CompilerExpressionVariablesTypesRequestAbortedException"
          result = "The variables types enquiry generated an error"
      Case "CompilerExpressionVariableTypeIsValidNotException"
          result = "Invalid usage of variables types"
      Case "CompilerExpressionSubexpressionStartsWithFunctionParametersSeparatorException"
          result = "Sub-expression starts with a parameters separator"
      Case "CompilerExpressionSubexpressionEndsWithFunctionParametersSeparatorException"
          result = "Sub-expression ends with a parameters separator"
      Case "CompilerExpressionSubexpressionContainsAdjacentFunctionParametersSeparatorsException"
          result = "Adjacent parameters separators found"
      Case "CompilerExpressionSubexpressionTokenTypeIsValidNotException"
          result = "Invalid tokens found"
      Case "CompilerExpressionSubexpressionContainsAdjacentValuesOrVariablesOrFunctionCallsException"
          result = "Sub-expression contains adjacent values or variables or function calls"
      Case "CompilerExpressionSubexpressionContainsAdjacentOperatorsException"
          result = "Adjacent operators found"
      Case "CompilerExpressionSubexpressionEndsWithOperatorException"
          result = "Sub-expression ends with an operator"
      Case "CompilerExpressionSubexpressionOperatorHasNoCorrespondingFunctionSignatureException"
          result = "No suitable function signature found"
      Case "CompilerExpressionLevelWhenEmptyMustBePrecededByFunctionNameException"
          result = "An empty sub-expression must be preceded by a function name"
      Case "CompilerExpressionFunctionNameAndParametersHaveNoCorrespondingFunctionSignatureException"
          result = "No suitable function signature found"
      Case "CompilerExpressionLevelWhenWithTwoOrMoreParametersMustBePrecededByFunctionNameException"
          result = "A sub-expression with two or more parameters must be preceded by a function name"
      Case "CompilerExpressionFunctionParametersAreOnlyAllowedInsideLevelsException"
          result = "Function parameters specification must occur in between parenthesis"
      Case "CompilerExpressionProducedNoEndResultException"
          result = "Expression produced no result"
      Case "CompilerExpressionRootTokenTypeIsValidNotException"
          result = "Invalid compilation result tree"
      Case Else
          result = _exception.GetType.Name
    End Select

    Return result
  End Function

  ''' <summary>
  ''' Brackets the types dialog with wall-clock times so the time spent there can be taken out of
  ''' the reported compile time.
  ''' </summary>
  Private Sub __Compiler_ExpressionVariablesTypesRequest(_sender As Object, _data As Enhancements.Basic.Expressions.CompilerExpressionVariablesTypesRequestEventArgs)
    __Time_CompileVariablesTypesRequestStart = DateTime.Now()

    WindowVariablesTypesRequest.Fill(_data)

    __Time_CompileVariablesTypesRequestStop = DateTime.Now()
  End Sub

  ''' <summary>
  ''' Every timestamp is reset to Nothing first, so a run that fails partway cannot reuse stamps
  ''' from an earlier run in the time calculation.
  ''' </summary>
  Private Sub __CompileAndSolveCurrentExpression()
    'clear
    __ClearCurrentExpressionArea()

    'compile expression
    Dim compilationResult As Enhancements.Basic.Expressions.Expression = Nothing
    Dim solutionResultException As Exception
    Dim solutionResultValue As Object = Nothing
    solutionResultException = Nothing

      'compile and solve expression
    __Time_CompileStart = Nothing
    __Time_CompileVariablesTypesRequestStart = Nothing
    __Time_CompileVariablesTypesRequestStop = Nothing
    __Time_CompileStop = Nothing
    __Time_SolveStart = Nothing
    __Time_SolveStop = Nothing
    Try
      __Time_CompileStart = DateTime.Now()
      ' If Compile throws, compilationResult stays Nothing; the catch shows the message and the
      ' expression is logged by its raw text instead.
      compilationResult = Application.Compiler.Compile(__CurrentExpressionTextbox.Text)
      __Time_CompileStop = DateTime.Now()

      ' The values dialog opens only when there are variables; it runs between CompileStop and
      ' SolveStart, so its time is not counted.
      If compilationResult.Variables.Length >= 1 Then
        WindowVariablesValuesRequest.Fill(compilationResult)
      End If

      __Time_SolveStart = DateTime.Now
      ' If Solve throws, compilationResult is already set, so the compiled tree is still rendered
      ' and logged along with the exception.
      solutionResultValue = compilationResult.Solve
      __Time_SolveStop = DateTime.Now

      'display solution result
      __CurrentExpressionResultValueArea.Visibility = Visibility.Visible
      ' A null result is shown as "#null#", the same marker the tooltips use.
      __CurrentExpressionResultValueLabel.Content = If(solutionResultValue Is Nothing, "#null#", solutionResultValue.ToString)
      Dim executionTime As System.Nullable(Of System.TimeSpan) = __DetermineExecutionTime()
      If executionTime.HasValue AndAlso executionTime.HasValue Then
        __CurrentExpressionExecutionTimeLabel.Visibility = Visibility.Visible
        __CurrentExpressionExecutionTimeLabel.Content = executionTime.Value.TotalMilliseconds.ToString & " ms"
      End If
    Catch exception As Exception
      'display solution exception
      __CurrentExpressionResultExceptionArea.Visibility = Visibility.Visible
      ' The exception is kept so it is recorded with the used expression below.
      __CurrentExpressionResultExceptionLabel.Content = __DetermineExceptionMessage(exception)
      solutionResultException = exception
    End Try

    'display execution
    If compilationResult IsNot Nothing Then
      ' The rendering appears whenever compilation succeeded, whether or not solving did.
      __CurrentExpressionExecutionArea.Visibility = Visibility.Visible
      Dim execution As String = __DetermineExecution(compilationResult)
      __CurrentExpressionExecutionLabel.Content = execution
      __CurrentExpressionExecutionLabel.ToolTip = execution
      ' Appends by compiled expression when one exists; the branch below appends by text.
      UsedExpressionCollection.Append(compilationResult, solutionResultValue, solutionResultException)
    Else
      'compilation failed, yet still log the expression
      UsedExpressionCollection.Append(__CurrentExpressionTextbox.Text, solutionResultValue, solutionResultException)
    End If

    'display the "used expression" in the "used expressions area"
    __AddUsedExpressionButton(UsedExpressionCollection.Item(UsedExpressionCollection.Count - 1))
    End Sub

  ''' <summary>
  ''' Rendering starts at the root token and recurses through __DetermineExecutionPart.
  ''' </summary>
  Private Function __DetermineExecution(_expression As Enhancements.Basic.Expressions.Expression) As String
    Return __DetermineExecutionPart(_expression.RootToken)
  End Function

  ''' <summary>
  ''' Renders values and variables with ToRepresentation and function calls as Name(p1,p2,...); any
  ''' other token type contributes an empty string. For example, a call to Add with parameters 1 and
  ''' x gives "Add(1,x)".
  ''' </summary>
  Private Function __DetermineExecutionPart(_token As Token) As String
    Dim result As String = String.Empty

    If TypeOf _token Is Values.Value Then
      result = _token.ToRepresentation
    ElseIf TypeOf _token Is Variable Then
      result = _token.ToRepresentation
    ElseIf TypeOf _token Is Functions.FunctionCall Then
      Dim functionCallToken As Functions.FunctionCall = CType(_token, Functions.FunctionCall)
      result &= (functionCallToken.Function.Name & "(")
      ' Each parameter except the last gets a trailing comma, and the last is appended alone. With
      ' one parameter the range is 0 to -1 and with none it is 0 to -2, so the loop does not run;
      ' a call with no parameters renders as "Name()".
      For parameterTokenIndex = 0 To functionCallToken.Parameters.Length - 2
        Dim parameterToken As Token = functionCallToken.Parameters(parameterTokenIndex)
        result &= (__DetermineExecutionPart(parameterToken) & ",")
      Next
      If functionCallToken.Parameters.Length >= 1 Then
        result &= __DetermineExecutionPart(functionCallToken.Parameters.Last)
      End If
      result &= ")"
    End If

    Return result
  End Function

  ''' <summary>
  ''' Adds the compile span, minus the types-dialog span, to the solve span. For example, compile
  ''' 0→500 ms with the dialog at 100→400 ms and a 20 ms solve gives 500-300+20 = 220 ms. Returns
  ''' Nothing unless both CompileStart and SolveStop are set.
  ''' </summary>
  Private Function __DetermineExecutionTime() As System.Nullable(Of System.TimeSpan)
    Dim result As System.Nullable(Of System.TimeSpan) = Nothing

    If __Time_CompileStart.HasValue AndAlso __Time_SolveStop.HasValue Then

      result = New TimeSpan(0, 0, 0, 0)
      ' CompileStop is always set when SolveStop is, because they are stamped in sequence within
      ' one Try block.
      result = result.Value.Add(__Time_CompileStop.Value - __Time_CompileStart.Value)
      If __Time_CompileVariablesTypesRequestStart.HasValue _
      AndAlso __Time_CompileVariablesTypesRequestStop.HasValue Then
        ' The dialog span is negated and then added, which subtracts it; both stamps must be set,
        ' since the handler runs only when the compiler raises its request.
        result = result.Value.Add(-(CType(__Time_CompileVariablesTypesRequestStop, System.Nullable(Of System.DateTime)) - __Time_CompileVariablesTypesRequestStart))
      End If
      result = result.Value.Add(__Time_SolveStop.Value - __Time_SolveStart.Value)
    End If

    Return result
  End Function

  ''' <summary>
  ''' The timestamps are nullable so an unreached step stays Nothing and can be told apart from a
  ''' real time.
  ''' </summary>
  Dim __Time_CompileStart As System.Nullable(Of System.DateTime) = Nothing

  Dim __Time_CompileVariablesTypesRequestStart As System.Nullable(Of System.DateTime) = Nothing

  Dim __Time_CompileVariablesTypesRequestStop As System.Nullable(Of System.DateTime) = Nothing

  Dim __Time_CompileStop As System.Nullable(Of System.DateTime) = Nothing

  Dim __Time_SolveStart As System.Nullable(Of System.DateTime) = Nothing

  Dim __Time_SolveStop As System.Nullable(Of System.DateTime) = Nothing

#End Region

End Class
