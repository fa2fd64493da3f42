' Abstract base for one date/time part: subclasses turn a Date into text with Format and write
' their text expression with ExpressionBuild, using the shared delimiter constants below.
Option Strict On
Option Explicit On
Option Infer Off

Namespace Primitives
<System.Serializable(), System.Diagnostics.DebuggerStepThrough()> _
Public MustInherit Class DateTimeFormat
    Friend Const ___ExpressionPrefix As Char = "{"c
    Friend Const ___ExpressionSuffix As Char = "}"c
    Friend Const ___ExpressionSeparatorTitleProperties As Char = ":"c
    Friend Const ___ExpressionSeparatorProperties As Char = ";"c
    Friend Const ___ExpressionSeparatorPropertyNameValue As Char = "="c

    ''' <summary>
    ''' Friend constructor restricts subclassing to the same assembly.
    ''' </summary>
    Friend Sub New()
    End Sub

    Public MustOverride Function ExpressionBuild() As String
    Public MustOverride Function Format(ByVal _value As Date) As String
End Class
End Namespace
