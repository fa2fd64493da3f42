''' <summary>
''' Asks, after an expression compiled and before it is solved, for the value of each of its
''' variables, typed as text and turned into the variable's underlying type.
''' </summary>
Partial Public Class WindowVariablesValuesRequest

  Private __ValuesBoxes As New List(Of TextBox)
  Private __ClosesOnEnterRelease As Boolean = False

  ''' <summary>
  ''' Shows the dialog modally and sets each variable's value. A cancelled dialog or a text that
  ''' does not convert sets no value, which the variable rejects with
  ''' ExpressionVariableValueIsValidNotException.
  ''' </summary>
  Public Shared Sub Fill(ByVal _expression As Enhancements.Basic.Expressions.Expression)
    Dim _window As New WindowVariablesValuesRequest(_expression)
    _window.Owner = Application.Current.MainWindow
    Dim _accepted As Boolean = (_window.ShowDialog() = True)
    For _index = 0 To _expression.Variables.Length - 1
      Dim _variable As Enhancements.Basic.Expressions.ExpressionVariable = _expression.Variables(_index)
      Dim _value As Object = Nothing
      If _accepted Then
        _value = __Convert(_window.__ValuesBoxes(_index).Text, _variable.UnderlyingType)
      End If
      _variable.Value = _value
    Next
  End Sub

  Private Sub New(ByVal _expression As Enhancements.Basic.Expressions.Expression)
    InitializeComponent()
    For Each _variable In _expression.Variables
      Dim _valueBox As New TextBox With {.Margin = New Thickness(2)}
      Me.__ValuesBoxes.Add(_valueBox)
      __VariablesArea.RowDefinitions.Add(New RowDefinition)
      Dim _label As New Label With {.Content = _variable.Name & " (" & _variable.Type.Name & ")"}
      Grid.SetRow(_label, __VariablesArea.RowDefinitions.Count - 1)
      Grid.SetRow(_valueBox, __VariablesArea.RowDefinitions.Count - 1)
      Grid.SetColumn(_valueBox, 1)
      __VariablesArea.Children.Add(_label)
      __VariablesArea.Children.Add(_valueBox)
    Next
  End Sub

  ''' <summary>
  ''' Nothing when the text is not a value of the type (Boolean, DateTime, Decimal, Int64, String).
  ''' </summary>
  Private Shared Function __Convert(ByVal _text As String, ByVal _type As Type) As Object
    Try
      Return System.Convert.ChangeType(_text, _type, Globalization.CultureInfo.CurrentCulture)
    Catch _exception As FormatException
      Return Nothing
    Catch _exception As OverflowException
      Return Nothing
    End Try
  End Function

  Private Sub __OkButton_Click(_sender As Object, _data As RoutedEventArgs) Handles __OkButton.Click
    ' OK pressed by Enter closes on the key's release, which so stays in this dialog and never reaches the main window.
    Me.__ClosesOnEnterRelease = Input.Keyboard.IsKeyDown(Input.Key.Enter)
    If Not Me.__ClosesOnEnterRelease Then DialogResult = True
  End Sub

  Private Sub __Window_PreviewKeyUp(_sender As Object, _arguments As Input.KeyEventArgs) Handles Me.PreviewKeyUp
    If _arguments.Key = Input.Key.Enter AndAlso Me.__ClosesOnEnterRelease Then DialogResult = True
  End Sub

End Class
