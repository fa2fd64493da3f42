' Turns a log record into indented XML text and stores it on the record as bytes in the configured
' encoding. ___Format empties one reused string builder and writes the record's fields through two
' append helpers, one indenting by nesting depth and one not. The calling object and each logged
' object are run through XmlSerializer, and the result goes into a CDATA section. Serialization
' failures become text inside that section rather than exceptions. The configuration must be an
' XmlFormatterConfiguration because the getter and the helpers cast it to that type.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

#End Region

Namespace Logging

  ''' <summary>
  ''' The class that models a formatter that performs texts transformations to Xml.
  ''' </summary>
  Partial Public NotInheritable Class XmlFormatter
    Inherits Formatter

#Region " Constructors "

    ''' <summary>
    ''' Initializes a new instance class.
    ''' </summary>
    ''' <param name="_configuration">The configuration.</param>
    Public Sub New(ByVal _configuration As FormatterConfiguration)

      MyBase.New()

      ' Assigning through the property makes a null configuration, or one of another type, fail
      ' the setter's assertions.
      Me.Configuration = _configuration

    End Sub

#End Region

#Region " Properties "

    ''' <inheritdoc />
    Public Overrides Property Configuration As FormatterConfiguration
      Get

        ___Assert.___IsDisposedNot("XmlFormatter[instance]", Me.___DisposeCalled, True)

        ' The cast holds because the setter only accepts an XmlFormatterConfiguration.
        Return DirectCast(Me.__Configuration, XmlFormatterConfiguration)

      End Get
      Set(ByVal _value As FormatterConfiguration)

        ___Assert.___IsDisposedNot("XmlFormatter[instance]", Me.___DisposeCalled, True)

        ___Assert.___IsNullNot("Configuration._value", _value, True)
        ___Assert.___IsOfType("Configuration._value", _value, GetType(XmlFormatterConfiguration), True)

        Me.__Configuration = _value

      End Set
    End Property

#End Region

#Region " Methods "

#Region " Internal "

    ''' <inheritdoc />
    Friend Overrides Sub ___Format(ByVal _record As ___Record)

      ___Assert.___IsDisposedNot("XmlFormatter[instance]", Me.___DisposeCalled, True)

      ___Assert.___IsNullNot("_record", _record, True)
      ___Assert.___IsEmptyNot("_record.___UnformattedIdentifier", _record.___UnformattedIdentifier, True)
      ___Assert.___IsNullNot("_record.___UnformattedCallingProcedure", _record.___UnformattedCallingProcedure, True)
      ___Assert.___IsNullNot("_record.___UnformattedObjects", _record.___UnformattedObjects, True)

      ' The builder is an instance field reused by every call, so it is emptied first to drop the
      ' previous record's text.
      Me.__StringBuilder.Remove(0, Me.__StringBuilder.Length)
      Me.__StringBuilderAppend("<Record>", 0, True)
      Me.__StringBuilderAppend("<Identifier>", 1, False)
      ' The "N" format gives 32 hex digits without hyphens.
      Me.__StringBuilderAppend(_record.___UnformattedIdentifier.ToString("N"), 0, False)
      ' The overload without nesting adds no indentation, so the closing tag stays on the value's
      ' line, e.g. two spaces of indent then "<Identifier>", the digits, "</Identifier>" and a
      ' CrLf.
      Me.__StringBuilderAppend("</Identifier>", True)
      Me.__StringBuilderAppend("<Moment>", 1, True)
      Me.__StringBuilderAppend("<Date>", 2, False)
      ' The short date follows the current culture. The time is a TimeSpan string such as
      ' 13:05:09.1234567.
      Me.__StringBuilderAppend(_record.___UnformattedMoment.ToShortDateString, 0, False)
      Me.__StringBuilderAppend("</Date>", True)
      Me.__StringBuilderAppend("<Time>", 2, False)
      Me.__StringBuilderAppend(_record.___UnformattedMoment.TimeOfDay.ToString, 0, False)
      Me.__StringBuilderAppend("</Time>", True)
      Me.__StringBuilderAppend("</Moment>", 1, True)
      Me.__StringBuilderAppend("<Level>", 1, False)
      Me.__StringBuilderAppend(_record.___UnformattedLevel.ToString, 0, False)
      Me.__StringBuilderAppend("</Level>", True)
      Me.__StringBuilderAppend("<Method>", 1, True)
      Me.__StringBuilderAppend("<Type>", 2, False)
      Me.__StringBuilderAppend(_record.___UnformattedCallingProcedure.DeclaringType.FullName, 0, False)
      Me.__StringBuilderAppend("</Type>", True)
      Me.__StringBuilderAppend("<Name>", 2, False)
      Me.__StringBuilderAppend(_record.___UnformattedCallingProcedure.Name, 0, False)
      Me.__StringBuilderAppend("</Name>", True)
      Me.__StringBuilderAppend("</Method>", 1, True)
      Me.__StringBuilderAppend("<ProcedureExecutionMoment>", 1, False)
      Me.__StringBuilderAppend(_record.___UnformattedProcedureExecutionMoment.ToString, 0, False)
      Me.__StringBuilderAppend("</ProcedureExecutionMoment>", True)

      If ___Assert.___IsNull("_record.___UnformattedCallingObject", _record.___UnformattedCallingObject, False) Then

        ' A null calling object becomes a self-closed element with a null attribute and no Type or
        ' Value.
        Me.__StringBuilderAppend("<CallingObject null='true'/>", 1, True)

      Else

        Me.__StringBuilderAppend("<CallingObject>", 1, True)
        Me.__StringBuilderAppend("<Type>", 2, False)
        Me.__StringBuilderAppend(_record.___UnformattedCallingObject.GetType.FullName, 0, False)
        Me.__StringBuilderAppend("</Type>", True)
        Me.__StringBuilderAppend("<Value>", 2, True)
        ' The serialized text goes inside CDATA so its markup is carried as text and not parsed as
        ' part of the record.
        Me.__StringBuilderAppend("<![CDATA[", 3, False)
        Me.__StringBuilderAppend(Me.__Serialize(_record.___UnformattedCallingObject), False)
        Me.__StringBuilderAppend("]]>", True)
        Me.__StringBuilderAppend("</Value>", 2, True)
        Me.__StringBuilderAppend("</CallingObject>", 1, True)

      End If

      Me.__StringBuilderAppend("<Objects>", 1, True)

      ' Each entry in the objects array gets one Object element, in array order, and null entries
      ' get the self-closed form.
      For _index As Integer = 0 To _record.___UnformattedObjects.Length - 1

        Dim _object As Object = _record.___UnformattedObjects(_index)

        If ___Assert.___IsNull("_object", _object, False) Then

          Me.__StringBuilderAppend("<Object null='true'/>", 2, True)
          Continue For

        Else

          Me.__StringBuilderAppend("<Object>", 2, True)
          Me.__StringBuilderAppend("<Type>", 3, False)
          Me.__StringBuilderAppend(_object.GetType.FullName, 0, False)
          Me.__StringBuilderAppend("</Type>", True)
          Me.__StringBuilderAppend("<Value>", 3, True)
          Me.__StringBuilderAppend("<![CDATA[", 4, False)
          Me.__StringBuilderAppend(Me.__Serialize(_object), False)
          Me.__StringBuilderAppend("]]>", True)
          Me.__StringBuilderAppend("</Value>", 3, True)
          Me.__StringBuilderAppend("</Object>", 2, True)

        End If

      Next _index

      Me.__StringBuilderAppend("</Objects>", 1, True)
      Me.__StringBuilderAppend("</Record>", 0, True)

      ' Only the finished text is encoded. No XML declaration is written.
      _record.___Formatted = (DirectCast(Me.Configuration, XmlFormatterConfiguration).Encoding.GetBytes(Me.__StringBuilder.ToString))

    End Sub

    ''' <inheritdoc />
    Friend Overrides Sub ___Dispose()

      ___Assert.___IsDisposedNot("XmlFormatter[instance]", Me.___DisposeCalled, True)

      ' The flag is set first, so any later call to this formatter fails its not-disposed
      ' assertion.
      Me.___DisposeCalled = True

      Me.__StringBuilder.Remove(0, Me.__StringBuilder.Length)

    End Sub

#End Region

#Region " Private "

    Private Sub __StringBuilderAppend(ByVal _value As String, ByVal _includeCrlf As Boolean)

      Me.__StringBuilder.Append(_value)

      If ___Assert.___IsTrue("_includeCrlf", _includeCrlf, False) Then

        Me.__StringBuilder.Append(ControlChars.CrLf)

      End If

    End Sub

    Private Sub __StringBuilderAppend(ByVal _value As String, ByVal _valueNesting As Integer, ByVal _includeCrlf As Boolean)

      Dim _configuration As XmlFormatterConfiguration = DirectCast(Me.Configuration, XmlFormatterConfiguration)

      If ___Assert.___IsTrue("_configuration.IndentationUse", _configuration.IndentationUse, False) Then

        ' The indent is IndentationLength times the nesting depth, e.g. length 2 at depth 3 gives
        ' 6 characters, and depth 0 adds none.
        Me.__StringBuilder.Append(_configuration.IndentationCharacter, _configuration.IndentationLength * _valueNesting)

      End If

      Me.__StringBuilder.Append(_value)

      If ___Assert.___IsTrue("_includeCrlf", _includeCrlf, False) Then

        Me.__StringBuilder.Append(ControlChars.CrLf)

      End If

    End Sub

    Private Function __Serialize(ByVal _object As Object) As String

      Dim _returnValue As String = String.Empty

      Dim _memoryStream As MemoryStream = Nothing
      Dim _xmlSerializer As XmlSerializer = Nothing

      Try

        _memoryStream = New MemoryStream
        ' A serializer is built for the object's runtime type on each call. Types it cannot handle
        ' throw here, and the catch below handles that.
        _xmlSerializer = New XmlSerializer(_object.GetType)

        _xmlSerializer.Serialize(_memoryStream, _object)
        _memoryStream.Seek(0, SeekOrigin.Begin)

        ' Load replaces the reused document's contents. InnerXml of the root element drops the
        ' root tag itself, so an Integer 5 serialized as an int element yields just "5".
        Me.__XmlDocument.Load(_memoryStream)

        _returnValue = Me.__XmlDocument.DocumentElement.InnerXml

      Catch ex As Exception

        ' A failure is reported as text inside the record, so one unserializable object does not
        ' stop the record from being formatted.
        _returnValue = "Serialization exception: " & ex.Message

      End Try

      ' Cleanup sits after the Try so it runs whether or not serialization succeeded. Each step
      ' ignores its own exception so a failed flush still allows the dispose.
      If _memoryStream IsNot Nothing Then

        Try

          _memoryStream.Flush()

        Catch ' Ignore everything.
        End Try

        Try

          _memoryStream.Dispose()

        Catch ' Ignore everything.
        End Try

      End If

      Return _returnValue

    End Function

#End Region

#End Region

#Region " Fields "

#Region " Private "

    Private __StringBuilder As New StringBuilder(String.Empty)

    Private __XmlDocument As New XmlDocument

#End Region

#End Region

  End Class

End Namespace
