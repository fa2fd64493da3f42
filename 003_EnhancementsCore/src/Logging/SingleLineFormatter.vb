' Turns one log record into a single text line and stores it on the record as bytes. ___Format
' empties a reused StringBuilder, then appends the identifier, date and time, level, the procedure
' as Type.Method, the execution moment and each attached object, with every field followed by the
' configured separator. It then adds a new line and encodes the text into ___Formatted with the
' configured Encoding. The configuration setter accepts only SingleLineFormatterConfiguration,
' which keeps the casts in the getter and in ___Format valid. After ___Dispose, the checked
' members reject further use.
Imports Enhancements.Core.Assertions

Imports System.Text


Namespace Logging

    Public NotInheritable Class SingleLineFormatter : Inherits Formatter

#Region " Properties "

        '** Instances' fields
        Private __StringBuilder As New StringBuilder(String.Empty)

        '** Configuration
        Public Overrides Property Configuration() As FormatterConfiguration
            Get

                '** Assert
                ___Assert.___IsDisposedNot("SingleLineFormatter[instance]", ___DisposeCalled, True)

                ' The cast holds because the setter below accepts only
                ' SingleLineFormatterConfiguration instances.
                Return CType(__Configuration, SingleLineFormatterConfiguration)

            End Get
            Set(ByVal _value As FormatterConfiguration)

                '** Assert
                ___Assert.___IsDisposedNot("SingleLineFormatter[instance]", ___DisposeCalled, True)
                ___Assert.___IsNullNot("Configuration._value", _value, True)
                ___Assert.___IsOfType("Configuration._value", _value, GetType(SingleLineFormatterConfiguration), True)

                '** Set
                __Configuration = _value

            End Set
        End Property

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Assigns through the property, so the constructor gets the same null and type checks as
        ''' any later change.
        ''' </summary>
        Public Sub New(ByVal _configuration As FormatterConfiguration)

            ' Set configuration
            Me.Configuration = _configuration

        End Sub

#End Region

#Region " Methods "

#Region " Internal "

        Friend Overrides Sub ___Format(ByVal _record As ___Record)

            ' Assert
            ___Assert.___IsDisposedNot("SingleLineFormatter[instance]", ___DisposeCalled, True)
            ' The identifier, procedure and object array are used below without further null
            ' checks, so they are checked up front.
            ___Assert.___IsNullNot("_record", _record, True)
            ___Assert.___IsEmptyNot("_record.___UnformattedIdentifier", _record.___UnformattedIdentifier, True)
            ___Assert.___IsNullNot("_record.___UnformattedCallingProcedure", _record.___UnformattedCallingProcedure, True)
            ___Assert.___IsNullNot("_record.___UnformattedObjects", _record.___UnformattedObjects, True)

            ' Clear
            Me.__StringBuilder.Remove(0, __StringBuilder.Length)

            ' Local declaration
            Dim _configurationTyped As SingleLineFormatterConfiguration = CType(Me.Configuration, SingleLineFormatterConfiguration)

            ' Append id + separator
            Me.__StringBuilder.Append(_record.___UnformattedIdentifier.ToString("N"))
            ' The "N" format writes the Guid as 32 hex digits without hyphens or braces, so it
            ' never contains the separator unless the separator is itself a hex digit.
            Me.__StringBuilder.Append(_configurationTyped.SeparationCharacter)

            ' Append moment + separator
            Me.__StringBuilder.Append(_record.___UnformattedMoment.ToShortDateString())
            ' The date uses the current culture's short date format. The time comes from
            ' TimeSpan.ToString, giving hh:mm:ss plus fractional seconds when present. A space
            ' joins the two.
            Me.__StringBuilder.Append(" "c)
            Me.__StringBuilder.Append(_record.___UnformattedMoment.TimeOfDay.ToString())
            Me.__StringBuilder.Append(_configurationTyped.SeparationCharacter)

            ' Append level + separator
            Me.__StringBuilder.Append(_record.___UnformattedLevel.ToString())
            Me.__StringBuilder.Append(_configurationTyped.SeparationCharacter)

            ' Append calling procedure + separator
            Me.__StringBuilder.Append(_record.___UnformattedCallingProcedure.ReflectedType.FullName)
            ' ReflectedType is the type the MethodBase was obtained through, which can be a
            ' derived type rather than the declaring one.
            Me.__StringBuilder.Append("."c)
            Me.__StringBuilder.Append(_record.___UnformattedCallingProcedure.Name)
            Me.__StringBuilder.Append(_configurationTyped.SeparationCharacter)

            ' Append procedure execution moment + separator
            Me.__StringBuilder.Append(_record.___UnformattedProcedureExecutionMoment.ToString())
            ' From here on, each object is followed by a separator, the last one included: objects
            ' 5 and Nothing with ';' give "5;#null#;" before the new line.
            Me.__StringBuilder.Append(_configurationTyped.SeparationCharacter)

            ' Incrementally append objects + separator
            For _counter As Integer = 0 To (_record.___UnformattedObjects.Length - 1)

                ' Local declaration
                Dim _object As Object = _record.___UnformattedObjects(_counter)

                ' If it is nothing
                If ___Assert.___IsNull("_object", _object, False) Then

                    ' Nothing is written as the marker #null#, so it still shows up as its own
                    ' field.
                    Me.__StringBuilder.Append("#null#")

                    ' Else, if it is List
                ElseIf TypeOf _object Is IList Then

                    ' Local declaration
                    Dim _objectIList As IList = CType(_object, IList)

                    ' For 'start'
                    Me.__StringBuilder.Append("{")

                    ' Append object
                    For _counter2 As Integer = 0 To (_objectIList.Count - 1)

                        ' If it is nothing
                        If ___Assert.___IsNull("_objectIList(_counter2)", _objectIList(_counter2), False) Then
                            ' A Nothing item inside a list gets the same #null# marker as a
                            ' top-level Nothing.
                            Me.__StringBuilder.Append("#null#")

                            ' Else, write object
                        Else
                            ' List items, array elements included, are written with ToString, so a
                            ' nested list is not expanded the way the outer one is.
                            Me.__StringBuilder.Append(_objectIList(_counter2).ToString())

                        End If

                        ' Append separator
                        If ___Assert.___IsInRangeNot("_counter2", _counter2, _objectIList.Count - 1, _objectIList.Count - 1, False) Then
                            ' IsInRangeNot with both bounds at Count - 1 is true for every index
                            ' except the last, so items are joined with no trailing separator: a
                            ' list of 1 and 2 with ';' gives {1;2}, and an empty list gives {}.
                            ' Because items share the field separator, only the braces show where
                            ' a list starts and ends.
                            Me.__StringBuilder.Append(_configurationTyped.SeparationCharacter)
                        End If

                    Next

                    ' For 'end'
                    Me.__StringBuilder.Append("}")

                    ' Else, it is any other object
                Else

                    ' Append object
                    Me.__StringBuilder.Append(_object.ToString())

                End If

                ' Append separator
                Me.__StringBuilder.Append(_configurationTyped.SeparationCharacter)

            Next

            ' Append new line
            Me.__StringBuilder.Append(vbNewLine)

            ' Store
            _record.___Formatted = CType(Me.Configuration, SingleLineFormatterConfiguration).Encoding.GetBytes(Me.__StringBuilder.ToString())

        End Sub

        ''' <summary>
        ''' After this call, the configuration accessors and ___Format fail their not-disposed
        ''' checks, and so does a second ___Dispose.
        ''' </summary>
        Friend Overrides Sub ___Dispose()

            ' Assert
            ___Assert.___IsDisposedNot("SingleLineFormatter[instance]", ___DisposeCalled, True)

            ' Set dispose called
            ___DisposeCalled = True

            ' Clear
            Me.__StringBuilder.Remove(0, __StringBuilder.Length)

        End Sub

#End Region

#End Region

    End Class

End Namespace
