' Emits a fixed piece of literal text regardless of the date, and converts that text to and from
' an expression string. ExpressionBuild wraps Value in the layout ___RegularExpression matches,
' and TryParse extracts it again for the one-argument constructor.
Imports System.Text.RegularExpressions

Imports Enhancements.Basic.Exceptions

Namespace Primitives

    ''' <summary>
    ''' Represents a text date time format.
    ''' </summary>
    <Serializable> _
    <DebuggerStepThrough> _
    Public NotInheritable Class DateTimeFormatText
        Inherits DateTimeFormat

#Region "Formats"

        ''' <summary>
        ''' The greedy group takes everything between value= and the final ;}, so a value may itself
        ''' contain semicolons or braces: {text:value=a;b;} yields a;b.
        ''' </summary>
        Friend Const ___RegularExpression As String = "^{text:value=(.*);}$"

#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal _value As String)
            MyBase.New()
            Me.Value = _value
        End Sub

        ''' <summary>
        ''' Value starts empty and its setter asserts against Nothing.
        ''' </summary>
        Private __Value As String = String.Empty

        Public Property Value() As String
            Get
                Return Me.__Value
            End Get
            Set(ByVal value As String)
                Assert.IsNullNot(value, "Value._value", True)
                Me.__Value = value
            End Set
        End Property

        Public Overrides Function ExpressionBuild() As String
            Dim _result As Text.StringBuilder = New Text.StringBuilder(String.Empty)
            _result.Append("{"c)
            _result.Append("text")
            _result.Append(":"c)
            _result.Append("value")
            _result.Append("="c)
            _result.Append(Me.Value.ToString)
            _result.Append(";"c)
            _result.Append("}"c)
            Return _result.ToString
        End Function

        ''' <summary>
        ''' The date is ignored; the same Value is returned for every input.
        ''' </summary>
        Public Overrides Function Format(ByVal _value As Date) As String

            Dim _result As String = Me.Value

            Return _result

        End Function

        Public Shared Function TryParse(ByVal _expression As String, ByRef _result As DateTimeFormatText) As Boolean

            Dim _outcome As Boolean = False

            ' Any exception inside the Try, including from the assertion or the Value setter,
            ' yields False with _result set to Nothing.
            Try

                'Assert: Pre-conditions
                Assert.IsInRegularExpression(_expression, "_expression", ___RegularExpression, True)

                'Declare: Temporary variables
                Dim _value As String = Text.RegularExpressions.Regex.Matches(_expression, ___RegularExpression)(0).Groups(1).Value

                'Set: Result
                _result = New DateTimeFormatText(_value)

                'Set: Outcome
                _outcome = True

            Catch
                _result = Nothing
            End Try

            Return _outcome

        End Function

    End Class

End Namespace
