' Records one variable of an expression as its name, the short name of its type and its value. It
' converts that record to and from a Variable XML element with Name, Type and Value children. The
' XML constructor reads back exactly what ToXElement writes, but every field comes back as text.
Imports System.Xml.Linq
Imports Enhancements.Basic.Expressions

'-----------------------------------------------------------
' Define a class storing informations about a variable used in an expression.
'-----------------------------------------------------------
Public NotInheritable Class UsedExpressionVariable

    '-----------------------------------------------------------
    ' Variables for property : Name.
    '-----------------------------------------------------------
    Private __Name As String = Nothing

    '-----------------------------------------------------------
    ' Variables for property : Type.
    '-----------------------------------------------------------
    Private __Type As String = Nothing

    '-----------------------------------------------------------
    ' Variables for property : Value.
    '-----------------------------------------------------------
    Private __Value As Object = Nothing

    '-----------------------------------------------------------
    ' Define properties.
    '-----------------------------------------------------------
    Public ReadOnly Property Name() As String
        Get
            Return Me.__Name
        End Get
    End Property

    Public ReadOnly Property Type() As String
        Get
            Return Me.__Type
        End Get
    End Property

    ''' <summary>
    ''' Holds the object taken from the expression when built from an ExpressionVariable, but a
    ''' String when read from XML.
    ''' </summary>
    Public ReadOnly Property Value() As Object
        Get
            Return Me.__Value
        End Get
    End Property

    '-----------------------------------------------------------
    ' Define tasks to serialize.
    '-----------------------------------------------------------
    Public Function ToXElement() As XElement

        '-----------------------------------------------------------
        ' Serialize.
        '-----------------------------------------------------------
        ToXElement = New XElement(XName.Get("Variable"))
        ToXElement.Add(New XElement(XName.Get("Name"), Me.Name))
        ToXElement.Add(New XElement(XName.Get("Type"), Me.Type))
        ' A Nothing value is written as an empty Value element, which reads back as an empty
        ' string rather than Nothing, so the two look the same after a reload.
        If Me.Value Is Nothing Then

            ToXElement.Add(New XElement(XName.Get("Value")))

        Else

            ' Uses the value's ToString, so numbers and dates are written in the current culture's
            ' format.
            ToXElement.Add(New XElement(XName.Get("Value"), Me.Value.ToString))

        End If

    End Function

    '-----------------------------------------------------------
    ' Define constructors.
    '-----------------------------------------------------------
    Public Sub New(ByVal _xVariable As XElement)

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _xNamespaceForEcma334 As XNamespace = XNamespace.Get("")
        ' Names in the empty namespace, matching the names ToXElement writes.
        Dim _xPropertyName As XName = _xNamespaceForEcma334.GetName("Name")
        Dim _xPropertyType As XName = _xNamespaceForEcma334.GetName("Type")
        Dim _xPropertyValue As XName = _xNamespaceForEcma334.GetName("Value")

        '-----------------------------------------------------------
        ' Deserialize.
        '-----------------------------------------------------------
        Me.__Name = _xVariable.Elements(_xPropertyName).Value
        ' Each field takes the first matching child's text, or Nothing when that child is missing.
        Me.__Type = _xVariable.Elements(_xPropertyType).Value
        Me.__Value = _xVariable.Elements(_xPropertyValue).Value

    End Sub

    Public Sub New(ByVal _expressionVariable As ExpressionVariable)

        Me.__Name = _expressionVariable.Name
        ' Only Type.Name is kept, without its namespace, so two types with the same short name are
        ' stored the same way.
        Me.__Type = _expressionVariable.Type.Name
        Me.__Value = _expressionVariable.Value

    End Sub

End Class
