' Keeps a shared, process-wide history of used expressions in a list and mirrors it to
' UsedExpressions.xml in the user's Documents folder. Initialize fills the list: it loads the
' file, or, when nothing could be read, compiles and solves a fixed set of sample expressions with
' Application.Compiler and saves them. Append adds an entry and rewrites the whole file each time,
' while Count and Item give indexed read access. __LoadFailed ties reading to writing: once an
' existing file has failed to load, SaveToFile never writes again during the process, so that file
' is left untouched.
Imports System.IO
Imports System.Xml
Imports System.Xml.Linq
Imports Enhancements.Basic.Expressions

'-----------------------------------------------------------
' Define a class storing used expressions.
'-----------------------------------------------------------
Public NotInheritable Class UsedExpressionCollection

    '-----------------------------------------------------------
    ' Variables for properties : Item, Count.
    '-----------------------------------------------------------
    Private Shared __FilePath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "UsedExpressions.xml")
    ''' <summary>
    ''' Shared across the process and only added to; nothing here removes or clears entries.
    ''' </summary>
    Private Shared __List As List(Of UsedExpression) = New List(Of UsedExpression)
    ''' <summary>
    ''' Set only by __ReadFromFile, when reading fails while the file exists, and never reset.
    ''' </summary>
    Private Shared __LoadFailed As Boolean = False

    '-----------------------------------------------------------
    ' Variables for tasks : Initialize.
    '-----------------------------------------------------------
    Private Shared __SampleExpressionsTexts As String() = New String() {"1+1", _
                                                                 "DateTimeAdd(#2009-12-15 10:48:59#,30,""d"")", _
                                                                 "Year(#2009-12-15 10:48:59#)", _
                                                                 "Not True", _
                                                                 "5*3^2", _
                                                                 "4 % 3", _
                                                                 """I"" + "" was "" + ""concatenated!""", _
                                                                 "Contains(""Expressions"",""x"")", _
                                                                 "IndexOf(""aeiou"",""a"")", _
                                                                 "IsBoolean(""true"")", _
                                                                 "18=9*2 and 99=100-1"}

    '-----------------------------------------------------------
    ' Define constructors.
    '-----------------------------------------------------------
    Private Sub New()

    End Sub

    '-----------------------------------------------------------
    ' Define tasks to initialize and finalize.
    '-----------------------------------------------------------
    Public Shared Sub Initialize()

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _expressionText As String
        ' The file is read once. A result of zero entries covers a missing file, an Expressions
        ' root with no entries, and an existing file that failed to load. In that last case the
        ' samples below go into memory only, because SaveToFile returns at once while __LoadFailed
        ' is set. Entries are added without clearing the list, so a second Initialize call appends
        ' them again.
        Dim _expression As Expression, _expressionResult As Object

        '-----------------------------------------------------------
        ' Try to load from file.
        '-----------------------------------------------------------
        With UsedExpressionCollection.__ReadFromFile()

            '-----------------------------------------------------------
            ' Check file content.
            '-----------------------------------------------------------
            If .Count = 0 Then

                '-----------------------------------------------------------
                ' Create samples.
                '-----------------------------------------------------------
                For Each _expressionText In UsedExpressionCollection.__SampleExpressionsTexts

                    '-----------------------------------------------------------
                    ' Variables.
                    '-----------------------------------------------------------
                    _expression = Application.Compiler.Compile(_expressionText)
                    ' Samples are compiled and solved without a Try, so a sample that fails to
                    ' compile or solve throws out of Initialize and leaves the list partly filled.
                    _expressionResult = _expression.Solve

                    '-----------------------------------------------------------
                    ' Create.
                    '-----------------------------------------------------------
                    UsedExpressionCollection.__List.Add(New UsedExpression(_expression, _expressionResult, Nothing))

                Next

                '-----------------------------------------------------------
                ' Save samples.
                '-----------------------------------------------------------
                UsedExpressionCollection.SaveToFile()

            Else

                '-----------------------------------------------------------
                ' Add existing contents.
                '-----------------------------------------------------------
                UsedExpressionCollection.__List.AddRange(.ToArray)

            End If

        End With

    End Sub

    ''' <summary>
    ''' Returns the entries read so far and does not pass exceptions on, because each failure,
    ''' whether in opening, parsing or building an entry, ends in the Catch. A failure part-way
    ''' through the loop returns the entries built before it.
    ''' </summary>
    Private Shared Function __ReadFromFile() As List(Of UsedExpression)

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _xDocument As XDocument
        Dim _xExpression As XElement
        Dim _xNamespaceForEcma334 As XNamespace = XNamespace.Get("")
        Dim _xPropertyExpression As XName = _xNamespaceForEcma334.GetName("Expression")
        ' Assigning the function name creates the result list first, so the Catch path still
        ' returns a list rather than Nothing.
        __ReadFromFile = New List(Of UsedExpression)

        '-----------------------------------------------------------
        ' Try to load from file.
        '-----------------------------------------------------------
        Try

            '-----------------------------------------------------------
            ' Load the file.
            '-----------------------------------------------------------
            Dim _xmlReaderSettings As New XmlReaderSettings
            ' DTDs are rejected and no external resolver is used, so a file that declares a DTD
            ' fails to load and falls into the Catch.
            _xmlReaderSettings.DtdProcessing = DtdProcessing.Prohibit
            _xmlReaderSettings.XmlResolver = Nothing
            Using _xmlReader As XmlReader = XmlReader.Create(UsedExpressionCollection.__FilePath, _xmlReaderSettings)
                ' After loading, Expression elements are collected from any depth in the document,
                ' not only directly under the root, in document order.
                _xDocument = XDocument.Load(_xmlReader)
            End Using

            '-----------------------------------------------------------
            ' Enumerate expressions.
            '-----------------------------------------------------------
            For Each _xExpression In _xDocument.Descendants(_xPropertyExpression)

                '-----------------------------------------------------------
                ' Create the expression.
                '-----------------------------------------------------------
                __ReadFromFile.Add(New UsedExpression(_xExpression))

            Next

        Catch

            ' A missing file is a normal first run and leaves saving enabled. Any other failure
            ' while the file exists blocks all later saves, so a file that could not be read is
            ' not overwritten by the list in memory.
            If File.Exists(UsedExpressionCollection.__FilePath) Then UsedExpressionCollection.__LoadFailed = True

        End Try

    End Function

    ''' <summary>
    ''' Rewrites the whole file from the list on every call, unless an existing file could not
    ''' be loaded, in which case the file is left as it is. Save errors are ignored, so the
    ''' in-memory list can differ from the file.
    ''' </summary>
    Public Shared Sub SaveToFile()

        '-----------------------------------------------------------
        ' Variables.
        '-----------------------------------------------------------
        Dim _xDocument As XDocument
        Dim _xExpressions As XElement

        '-----------------------------------------------------------
        ' Initialization.
        '-----------------------------------------------------------
        If UsedExpressionCollection.__LoadFailed Then Return
        ' The document is rebuilt from the full list on each call, with an Expressions root that
        ' holds one Expression element per entry in list order.
        _xDocument = New XDocument
        _xExpressions = New XElement(XName.Get("Expressions"))

        '-----------------------------------------------------------
        ' Create elements.
        '-----------------------------------------------------------
        For Each _expression In UsedExpressionCollection.__List
            _xExpressions.Add(_expression.ToXElement)
        Next
        _xDocument.Add(_xExpressions)

        '-----------------------------------------------------------
        ' Try to save.
        '-----------------------------------------------------------
        Try

            _xDocument.Save(UsedExpressionCollection.__FilePath)

        Catch

        End Try

    End Sub

    '-----------------------------------------------------------
    ' Define tasks to manage expression.
    '-----------------------------------------------------------
    Public Shared Sub Append(ByVal _Text As String, ByVal _resultValue As Object, ByVal _resultException As System.Exception)

        ' Only the exception's short type name is kept, such as "ApplicationException", not its
        ' message. The result value is stored even when an exception is given, and in that case
        ' ToXElement writes the value instead of the exception.
        If _resultException Is Nothing Then

            UsedExpressionCollection.__List.Add(New UsedExpression(_Text, _resultValue, Nothing))
            UsedExpressionCollection.SaveToFile()

        Else

            UsedExpressionCollection.__List.Add(New UsedExpression(_Text, _resultValue, _resultException.GetType.Name))
            UsedExpressionCollection.SaveToFile()

        End If

    End Sub

    ''' <summary>
    ''' Same as the text overload, except that the text and variables are taken from the compiled
    ''' expression.
    ''' </summary>
    Public Shared Sub Append(ByVal _expression As Expression, ByVal _resultValue As Object, ByVal _resultException As System.Exception)

        If _resultException Is Nothing Then

            UsedExpressionCollection.__List.Add(New UsedExpression(_expression, _resultValue, Nothing))
            UsedExpressionCollection.SaveToFile()

        Else

            UsedExpressionCollection.__List.Add(New UsedExpression(_expression, _resultValue, _resultException.GetType.Name))
            UsedExpressionCollection.SaveToFile()

        End If

    End Sub

    '-----------------------------------------------------------
    ' Define properties.
    '-----------------------------------------------------------
    Public Shared ReadOnly Property Count() As Integer
        Get
            Return UsedExpressionCollection.__List.Count
        End Get
    End Property

    ''' <summary>
    ''' The index runs from 0 to Count - 1 in insertion order; an index outside that range throws
    ''' from the underlying List.
    ''' </summary>
    Public Shared ReadOnly Property Item(ByVal _index As Integer) As UsedExpression
        Get
            Return UsedExpressionCollection.__List(_index)
        End Get
    End Property

End Class
