' Holds one entry of the expression history: the expression text, the variables it used, and
' either its result value or the type name of the exception it raised. Entries come from a
' compiled Expression, from plain text, or from an XML element. ToXElement writes the same element
' layout that the XML constructor reads back, so records survive a save and reload through
' UsedExpressionCollection.
Imports System.Xml.Linq
Imports Enhancements.Basic.Expressions

'-----------------------------------------------------------
' Define a class storing informations about an expression.
'-----------------------------------------------------------
Public NotInheritable Class UsedExpression

    '-----------------------------------------------------------
    ' Variables for property : Text.
    '-----------------------------------------------------------
    Private __Text As String = Nothing

    '-----------------------------------------------------------
    ' Variables for property : Variables.
    '-----------------------------------------------------------
    Private __Variables As List(Of UsedExpressionVariable) = Nothing

    '-----------------------------------------------------------
    ' Variables for property : ResultValue.
    '-----------------------------------------------------------
    Private __ResultValue As Object = Nothing

    '-----------------------------------------------------------
    ' Variables for property : ResultExceptionType.
    '-----------------------------------------------------------
    Private __ResultExceptionType As String = Nothing

    '-----------------------------------------------------------
    ' Define properties.
    '-----------------------------------------------------------
    Public ReadOnly Property Text() As String
        Get
            Return Me.__Text
        End Get
    End Property

    ''' <summary>
    ''' Returns the live list rather than a copy, so callers can change the stored variables even
    ''' though the property is read-only.
    ''' </summary>
    Public ReadOnly Property Variables() As List(Of UsedExpressionVariable)
        Get
            Return Me.__Variables
        End Get
    End Property

    ''' <summary>
    ''' After a reload from XML this holds the String written by ToString, not a value of the
    ''' original type.
    ''' </summary>
    Public ReadOnly Property ResultValue() As Object
        Get
            Return Me.__ResultValue
        End Get
    End Property

    Public ReadOnly Property ResultExceptionType() As String
        Get
            Return Me.__ResultExceptionType
        End Get
    End Property

    '-----------------------------------------------------------
    ' Define tasks to serialize.
    '-----------------------------------------------------------
    Public Function ToXElement() As XElement

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _xVariables As XElement, _xResult As XElement

        '-----------------------------------------------------------
        ' Serialize.
        '-----------------------------------------------------------
        ToXElement = New XElement(XName.Get("Expression"))
        ToXElement.Add(New XElement(XName.Get("Text"), Me.Text))
        _xVariables = New XElement(XName.Get("Variables"))
        For Each _variable In Me.Variables
            _xVariables.Add(_variable.ToXElement)
        Next
        ToXElement.Add(_xVariables)
        _xResult = New XElement(XName.Get("Result"))
        ' Value wins over Exception: when both are set only the value is written, and when neither
        ' is set the Result element stays empty.
        If Me.ResultValue IsNot Nothing Then
            ' The value is stored as its ToString text, so numbers and dates are formatted in the
            ' current culture.
            _xResult.Add(New XElement(XName.Get("Value"), Me.ResultValue.ToString))
        ElseIf Me.ResultExceptionType IsNot Nothing Then
            _xResult.Add(New XElement(XName.Get("Exception"), Me.ResultExceptionType))
        End If
        ToXElement.Add(_xResult)

    End Function

    '-----------------------------------------------------------
    ' Define constructors.
    '-----------------------------------------------------------
    Public Sub New(ByVal _xExpression As XElement)

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _xNamespaceForEcma334 As XNamespace = XNamespace.Get("")
        ' Names in the empty namespace, matching the XName.Get calls in ToXElement.
        Dim _xPropertyText As XName = _xNamespaceForEcma334.GetName("Text")
        Dim _xPropertyVariables As XName = _xNamespaceForEcma334.GetName("Variables")
        Dim _xVariable As XName = _xNamespaceForEcma334.GetName("Variable")
        Dim _xResult As XName = _xNamespaceForEcma334.GetName("Result")
        Dim _xResultValue As XName = _xNamespaceForEcma334.GetName("Value")
        Dim _xResultException As XName = _xNamespaceForEcma334.GetName("Exception")

        '-----------------------------------------------------------
        ' Deserialize.
        '-----------------------------------------------------------
        Me.__Text = _xExpression.Elements(_xPropertyText).Value
        ' Text on the line above is the first matching element's content, or Nothing when the
        ' element is missing. Variables come from every Variable under any Variables element, in
        ' document order.
        Me.__Variables = New List(Of UsedExpressionVariable)
        For Each _xUsedVariable In _xExpression.Elements(_xPropertyVariables).Elements(_xVariable)
            Me.__Variables.Add(New UsedExpressionVariable(_xUsedVariable))
        Next
        ' Count must be exactly 1: with no Value element, or with two of them, the Exception
        ' branch is tried instead, and if that also fails both result fields stay Nothing.
        If _xExpression.Elements(_xResult).Descendants(_xResultValue).Count = 1 Then

            Me.__ResultValue = _xExpression.Elements(_xResult).Descendants(_xResultValue)(0).Value
            Me.__ResultExceptionType = Nothing

        ElseIf _xExpression.Elements(_xResult).Descendants(_xResultException).Count = 1 Then

            Me.__ResultValue = Nothing
            Me.__ResultExceptionType = _xExpression.Elements(_xResult).Descendants(_xResultException)(0).Value

        End If

    End Sub

    Public Sub New(ByVal _expression As Expression, ByVal _resultValue As Object, ByVal _resultExceptionType As String)

        ' The text is taken from the compiled expression's root token, not from the caller, and
        ' one UsedExpressionVariable is added for each of the expression's variables.
        Me.__Text = _expression.RootToken.Expression
        Me.__Variables = New List(Of UsedExpressionVariable)
        For Each _expressionVariable In _expression.Variables
            Me.__Variables.Add(New UsedExpressionVariable(_expressionVariable))
        Next
        ' Both result arguments are stored as given; nothing checks that only one of them is set.
        Me.__ResultValue = _resultValue
        Me.__ResultExceptionType = _resultExceptionType

    End Sub

    Public Sub New(ByVal _Text As String, ByVal _resultValue As Object, ByVal _resultExceptionType As String)

        Me.__Text = _Text
        ' Entries built from text alone start with an empty list, so ToXElement writes an empty
        ' Variables element for them.
        Me.__Variables = New List(Of UsedExpressionVariable)
        Me.__ResultValue = _resultValue
        Me.__ResultExceptionType = _resultExceptionType

    End Sub

End Class
