' Tokens record where they came from in a source expression: the full string plus inclusive begin
' and end indices, from which ExpressionPart cuts the matched text. The constructor must set
' Expression first, because both index setters check against its length, and the begin index
' before the end index, because the end's lower bound is the begin index. Parse failures carry the
' raw expression and start index without checks. Undetermined tokens cover text no parser matched,
' and adjacent unmatched spans are merged into one token.
Option Compare Binary
Option Explicit On
Option Infer Off
Option Strict On

Imports Enhancements.Basic.Expressions.Operators
Imports Enhancements.Basic.Expressions.Values
Imports Enhancements.Basic.Validations

Namespace Expressions


''' <summary>
''' Represents a token.
''' </summary>
<Serializable()> _
<DebuggerStepThrough()> _
Public MustInherit Class Token


    Private __Expression As String = Nothing
    Private __ExpressionBeginIndex As Integer = 0
    Private __ExpressionEndIndex As Integer = 0
    ''' <summary>
    ''' Converts the <see cref="Token"/> into its string representation.
    ''' </summary>
    ''' <returns>The <see cref="Token"/>'s string representation.</returns>
    Public MustOverride Function ToRepresentation() As String
    ''' <summary>
    ''' The order of these assignments is required: reordering them would check indices against a
    ''' missing expression or against the default begin index of 0.
    ''' </summary>
    Friend Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer)
        Me.Expression = _expression
        Me.ExpressionBeginIndex = _expressionBeginIndex
        Me.ExpressionEndIndex = _expressionEndIndex
    End Sub

    ''' <summary>
    ''' The whole parsed Expression.
    ''' </summary>
    Public Property Expression() As String
        Get
            Return Me.__Expression
        End Get
        Private Set(ByVal _value As String)
            ' Rejects an empty expression, so a stored expression always has at least one
            ' character and Length - 1 is a valid upper bound for the indices.
            Assert.IsEmptyNot(_value, "Expression._value", True)

            Me.__Expression = _value
        End Set 'Expression'
    End Property
    ''' <summary>
    ''' The begin index in the Expression.
    ''' </summary>
    Public Property ExpressionBeginIndex() As Integer
        Get
            Return Me.__ExpressionBeginIndex
        End Get
        Private Set(ByVal _value As Integer)
            ' Begin must lie inside the string, from 0 to Length - 1.
            Assert.IsInRange(_value, "ExpressionBeginIndex._value", 0, Me.Expression.Length - 1, True)

            Me.__ExpressionBeginIndex = _value
        End Set 'ExpressionBeginIndex'
    End Property
    ''' <summary>
    ''' The end index in the Expression.
    ''' </summary>
    Public Property ExpressionEndIndex() As Integer
        Get
            Return Me.__ExpressionEndIndex
        End Get
        Private Set(ByVal _value As Integer)
            ' The lower bound is the begin index, so every token spans at least one character; a
            ' one-character operator such as "%" found at index 2 of "50%" gets begin 2 and end 2
            ' + 1 - 1 = 2.
            Assert.IsInRange(_value, "ExpressionEndIndex._value", ExpressionBeginIndex, Me.Expression.Length - 1, True)

            Me.__ExpressionEndIndex = _value
        End Set 'ExpressionEndIndex'
    End Property

    ''' <summary>
    ''' The from <see cref="Expression"/>, <see cref="ExpressionBeginIndex"/> and <see cref="ExpressionEndIndex"/> resulting expression part.
    ''' </summary>
    Public ReadOnly Property ExpressionPart() As String
        Get
            ' The end index is inclusive, hence the + 1; for "1+2" with begin 1 and end 1 the
            ' length is 1 and the result is "+".
            Return Me.Expression.Substring(ExpressionBeginIndex, ExpressionEndIndex - ExpressionBeginIndex + 1)
        End Get
    End Property

End Class

''' <summary>
''' Represents an exception which indicates a failure during the parsing process of any <see cref="Token()"/>.
''' </summary>
<Serializable()> _
<DebuggerStepThrough()> _
Public MustInherit Class TokenParseException
    Inherits Exception

    Private __Expression As String = Nothing
    Private __ExpressionBeginIndex As Integer = 0
    ''' <summary>
    ''' Nothing is validated here, because parsers create this exception for exactly the inputs that
    ''' failed: null, empty or an out-of-range begin index.
    ''' </summary>
    Friend Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer)
        MyBase.New()
        Me.Expression = _expression
        Me.ExpressionBeginIndex = _expressionBeginIndex
    End Sub
    Public Property Expression() As String
        Get
            Return Me.__Expression
        End Get
        Private Set(ByVal _value As String)
            Me.__Expression = _value
        End Set
    End Property
    Public Property ExpressionBeginIndex() As Integer
        Get
            Return Me.__ExpressionBeginIndex
        End Get
        Private Set(ByVal _value As Integer)
            Me.__ExpressionBeginIndex = _value
        End Set
    End Property

End Class

''' <summary>
''' Represents an exception which indicates a problem with the string representation of a <see cref="Token()"/>.
''' </summary>
<Serializable()> _
<DebuggerStepThrough()> _
Public MustInherit Class TokenRepresentationException
    Inherits Exception


    Friend Sub New()
        MyBase.New()
    End Sub

End Class


''' <summary>
''' Represents an undetermined token.
''' </summary>
<Serializable()> _
<DebuggerStepThrough()> _
Public NotInheritable Class Undetermined
    Inherits Token


    Friend Sub New(ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer)
        MyBase.New(_expression, _expressionBeginIndex, _expressionEndIndex)
    End Sub

    Public Overrides Function ToRepresentation() As String
        ' Undetermined text has no fixed symbol, so its representation is just the slice it
        ' covers.
        Dim ret As String = Me.ExpressionPart
        Return ret
    End Function

    ''' <summary>
    ''' Keeps only the Undetermined entries, in their original list order; other token kinds are
    ''' dropped.
    ''' </summary>
    Friend Shared Function ___PutInArray(ByVal _tokens As List(Of Token)) As Undetermined()
        Assert.IsListFilled(_tokens, "_tokens", True)

        Dim undeterminedTokens As New List(Of Undetermined)

        For Each currentToken As Token In _tokens
            If Assert.IsOfType(currentToken, "_token", GetType(Undetermined), False) Then
                undeterminedTokens.Add(DirectCast(currentToken, Undetermined))
            End If
        Next

        Return undeterminedTokens.ToArray()
    End Function

    Friend Shared Sub ___AppendNewToEndOrReplaceLastWithNew(ByVal _tokens As List(Of Token), ByVal _expression As String, ByVal _expressionBeginIndex As Integer, ByVal _expressionEndIndex As Integer)
        Assert.IsListFilled(_tokens, "_tokens", True)

        If Assert.IsInRange(_tokens.Count, "_tokens.Count", 1, Integer.MaxValue, False) Then
            ' Only the final token is inspected, so merging happens only for spans that directly
            ' follow another unmatched span.
            If Assert.IsOfType(_tokens.Item(_tokens.Count - 1), "_tokens(_tokens.Count - 1)", GetType(Undetermined), False) Then
                Dim lastToken As Undetermined = DirectCast(_tokens.Last(), Undetermined)
                ' The merged token keeps the earlier token's expression and begin index and takes
                ' the new end; tokens 0..1 followed by a call for 2..2 become a single
                ' Undetermined covering 0..2.
                Dim newToken As New Undetermined(lastToken.Expression, lastToken.ExpressionBeginIndex, _expressionEndIndex)

                ' Removing before adding keeps the merged token in the last position, replacing
                ' the shorter one.
                _tokens.Remove(lastToken)
                _tokens.Add(newToken)
            Else
                _tokens.Add(New Undetermined(_expression, _expressionBeginIndex, _expressionEndIndex))
            End If
        Else
            _tokens.Add(New Undetermined(_expression, _expressionBeginIndex, _expressionEndIndex))
        End If
    End Sub

End Class


End Namespace
