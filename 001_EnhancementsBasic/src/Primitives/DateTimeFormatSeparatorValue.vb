' Declares a serializable Integer enum with two members, DateParts and TimeParts.
Namespace Primitives
''' <summary>Represents a DateTimeFormatSeparatorValue.</summary>
<Serializable()> _
Public Enum DateTimeFormatSeparatorValue As Integer
    DateParts = 0
    TimeParts = 1
End Enum
End Namespace
