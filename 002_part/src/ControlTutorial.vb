' Fills the text of a WPF user control with a reference listing of the expression compiler. It
' first lists every operator type the Compiler class reports, then every function of the shared
' Application.Compiler with one line per signature. Each listing starts from an anchor inline
' created by the markup, __OperatorsSupported or __BuiltinFunctions, and inserts each new Run and
' LineBreak after the one inserted before it, so entries appear in enumeration order just behind
' their anchor. All entries use Courier New so the padded columns line up.
Imports System.Xaml
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Media
Imports Enhancements.Basic.Expressions
Imports Enhancements.Basic.Expressions.Functions

Public Partial Class ControlTutorial
    Inherits UserControl

#Region "constructors"

    ''' <summary>
    ''' The two enumeration calls must follow InitializeComponent, because before it __Text and the
    ''' anchor inlines are not yet set.
    ''' </summary>
    Public Sub New()

        '-----------------------------------------------------------
        ' This call is required by the designer.
        '-----------------------------------------------------------
        InitializeComponent()

        '-----------------------------------------------------------
        ' Add additional initialization code after the call to
        ' InitializeComponent().
        '-----------------------------------------------------------

        '-----------------------------------------------------------
        ' Add code to enumerate operators.
        '-----------------------------------------------------------
        Me.__EnumerateOperatorsSupported()

        '-----------------------------------------------------------
        ' Add code to enumerate builtin functions.
        '-----------------------------------------------------------
        Me.__EnumerateBuiltinFunctions()

    End Sub

#End Region

#Region "tasks - operators"

    Private Sub __EnumerateOperatorsSupported()

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _inline As Inline = Me.__OperatorsSupported
        Dim _lineBreak As LineBreak
        Dim _operatorText As String
        Dim _operatorType As Type
        Dim _operatorRepresentation As String
        Dim _run As Run

        '-----------------------------------------------------------
        ' Add all operators of the compiler.
        '-----------------------------------------------------------
        For Each _operatorType In Compiler.SupportedOperatorsTypes

            '-----------------------------------------------------------
            ' Add the operator.
            '-----------------------------------------------------------
            _operatorRepresentation = CStr(_operatorType.GetProperty("Representation").GetValue(Nothing, Nothing))
            ' The representation on the line above is read by reflection as a Shared property,
            ' which is why GetValue gets Nothing as its target; the full type name is shown beside
            ' it.
            _operatorText = _operatorType.FullName
            ' PadRight(5) gives the symbol a fixed five-character column, so "+" becomes "    +
            ' " followed by the type name; a symbol longer than five characters is not cut and
            ' pushes the name to the right.
            _run = New Run("    " & _operatorRepresentation.PadRight(5, " "c) & " " & _operatorText)
            _run.FontFamily = New FontFamily("Courier New")
            ' Inserting after _inline and then moving _inline onto the new element keeps
            ' enumeration order; inserting every element directly after the anchor would reverse
            ' the list.
            Me.__Text.Inlines.InsertAfter(_inline, _run)
            _inline = _run

            '-----------------------------------------------------------
            ' Add a line break.
            '-----------------------------------------------------------
            _lineBreak = New LineBreak
            Me.__Text.Inlines.InsertAfter(_inline, _lineBreak)
            _inline = _lineBreak

        Next

    End Sub

#End Region

#Region "tasks - functions"

    Private Sub __EnumerateBuiltinFunctions()

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _inline As Inline = Me.__BuiltinFunctions
        Dim _function As [Function]
        Dim _functionSignature As FunctionSignature
        Dim _functionSignatureParameter As FunctionSignatureParameter
        Dim _run As Run
        Dim _lineBreak As LineBreak

        '-----------------------------------------------------------
        ' Add all builtin functions.
        '-----------------------------------------------------------
        For Each _function In Application.Compiler.Functions

            '-----------------------------------------------------------
            ' Add the function.
            '-----------------------------------------------------------
            _run = New Run()
            _run.Text = "    " & _function.Name
            ' Only functions that also act as an operator get the bracket, shown as " [operator
            ' <symbol> , priority <n>]" from the operator type's Representation and the priority.
            If _function.Operator IsNot Nothing Then
                _run.Text &= " [operator " & CStr(_function.Operator.Operator.GetProperty("Representation").GetValue(Nothing, Nothing)) & " , priority " & _function.Operator.Priority.ToString & "]"
            End If
            _run.FontFamily = New FontFamily("Courier New")
            Me.__Text.Inlines.InsertAfter(_inline, _run)
            _inline = _run

            '-----------------------------------------------------------
            ' Add a line break.
            '-----------------------------------------------------------
            _lineBreak = New LineBreak
            Me.__Text.Inlines.InsertAfter(_inline, _lineBreak)
            _inline = _lineBreak

            '-----------------------------------------------------------
            ' Add all signatures of the function.
            '-----------------------------------------------------------
            For Each _functionSignature In _function.Signatures

                '-----------------------------------------------------------
                ' Add the signature.
                '-----------------------------------------------------------
                _run = New Run()
                ' Builds a signature line from the short type Names: result type, function name,
                ' then each parameter as type and name followed by ", ".
                _run.Text = "        " & _functionSignature.Result.Type.Name & " "
                _run.Text &= _function.Name & "("
                For Each _functionSignatureParameter In _functionSignature.Parameters
                    _run.Text &= _functionSignatureParameter.Type.Name & " " & _functionSignatureParameter.Name & ", "
                Next
                ' Drops the separator after the last parameter; with no parameters the text ends
                ' in "(", nothing is removed, and the line reads like "Boolean Name()".
                If _run.Text.EndsWith(", ") Then
                    _run.Text = _run.Text.Remove(_run.Text.Length - ", ".Length, ", ".Length)
                End If
                _run.Text &= ")"
                _run.FontFamily = New FontFamily("Courier New")
                ' Signature lines use the control's FontSize minus one, so they are drawn smaller
                ' than the function line above them.
                _run.FontSize = Me.FontSize - 1
                Me.__Text.Inlines.InsertAfter(_inline, _run)
                _inline = _run

                '-----------------------------------------------------------
                ' Add a line break.
                '-----------------------------------------------------------
                _lineBreak = New LineBreak
                Me.__Text.Inlines.InsertAfter(_inline, _lineBreak)
                ' The anchor now points at the last line break, so the next signature or function
                ' continues below this one.
                _inline = _lineBreak

            Next

        Next

    End Sub

#End Region

End Class
