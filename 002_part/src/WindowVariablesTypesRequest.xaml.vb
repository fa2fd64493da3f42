Imports Enhancements.Basic.Expressions

''' <summary>
''' Asks, while an expression compiles, for the type of each of its variables; the types offered are
''' the compiler's supported value types.
''' </summary>
Partial Public Class WindowVariablesTypesRequest

  Private __Data As CompilerExpressionVariablesTypesRequestEventArgs = Nothing
  Private __TypesBoxes As New List(Of ComboBox)
  Private __ClosesOnEnterRelease As Boolean = False

  ''' <summary>
  ''' Shows the dialog modally and writes the picked types back to the request. A cancelled dialog
  ''' throws, and the compiler reports that as CompilerExpressionVariablesTypesRequestAbortedException.
  ''' </summary>
  Public Shared Sub Fill(ByVal _data As CompilerExpressionVariablesTypesRequestEventArgs)
    Dim _window As New WindowVariablesTypesRequest(_data)
    _window.Owner = Application.Current.MainWindow
    If _window.ShowDialog() <> True Then
      Throw New OperationCanceledException("The variables types enquiry was cancelled.")
    End If
  End Sub

  Private Sub New(ByVal _data As CompilerExpressionVariablesTypesRequestEventArgs)
    InitializeComponent()
    Me.__Data = _data
    For Each _variable In _data.Variables
      Dim _typesBox As New ComboBox With {.ItemsSource = Compiler.SupportedValuesTypes, .DisplayMemberPath = "Name", .SelectedIndex = 0, .Margin = New Thickness(2)}
      Me.__TypesBoxes.Add(_typesBox)
      __VariablesArea.RowDefinitions.Add(New RowDefinition)
      Dim _label As New Label With {.Content = _variable.Name}
      Grid.SetRow(_label, __VariablesArea.RowDefinitions.Count - 1)
      Grid.SetRow(_typesBox, __VariablesArea.RowDefinitions.Count - 1)
      Grid.SetColumn(_typesBox, 1)
      __VariablesArea.Children.Add(_label)
      __VariablesArea.Children.Add(_typesBox)
    Next
  End Sub

  Private Sub __OkButton_Click(_sender As Object, _data As RoutedEventArgs) Handles __OkButton.Click
    For _index = 0 To Me.__Data.Variables.Length - 1
      Me.__Data.Variables(_index).Type = CType(Me.__TypesBoxes(_index).SelectedItem, Type)
    Next
    ' OK pressed by Enter closes on the key's release, which so stays in this dialog and never reaches the main window.
    Me.__ClosesOnEnterRelease = Input.Keyboard.IsKeyDown(Input.Key.Enter)
    If Not Me.__ClosesOnEnterRelease Then DialogResult = True
  End Sub

  Private Sub __Window_PreviewKeyUp(_sender As Object, _arguments As Input.KeyEventArgs) Handles Me.PreviewKeyUp
    If _arguments.Key = Input.Key.Enter AndAlso Me.__ClosesOnEnterRelease Then DialogResult = True
  End Sub

End Class
