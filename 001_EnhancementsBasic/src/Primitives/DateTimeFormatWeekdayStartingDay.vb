Namespace Primitives
''' <summary>Represents a DateTimeFormatWeekdayStartingDay</summary>
<Serializable()> _
Public Enum DateTimeFormatWeekdayStartingDay As Integer
    ''' <summary>Sunday</summary>
    Sunday = 0
    ''' <summary>Monday</summary>
    Monday = 1
End Enum
End Namespace
