Namespace Primitives
''' <summary>Represents a DateTimeFormatNameCasing.</summary>
<Serializable()> _
Public Enum DateTimeFormatNameCasing As Integer
    ''' <summary>Lower</summary>
    Lower = 0
    ''' <summary>Title</summary>
    Title = 1
    ''' <summary>Upper</summary>
    Upper = 2
End Enum
End Namespace
