' Declares a serializable Integer enum with two members, Short and Full.
Namespace Primitives
''' <summary>Represents a DateTimeFormatNameLength.</summary>
<Serializable()> _
Public Enum DateTimeFormatNameLength As Integer
    [Short] = 0
    Full = 1
End Enum
End Namespace
