' Holds a shared regular expression constant; the private constructor stops instances from being
' created.
#Region "Imports"
#End Region
Namespace RegularExpressions
''' <summary>Represents reuseable regular expression patterns.</summary>
<Serializable, DebuggerStepThrough> _
Public NotInheritable Class Repository
#Region "Fields"
    ''' <summary>
    ''' Anchored pattern: matches one or more hex digits, either case.
    ''' </summary>
    Public Const HexadecimalNumber As String = "^([0-9a-fA-F]{1})([0-9a-fA-F]{1})*$"
#End Region
#Region "Methods"
    Private Sub New()
        MyBase.New()
    End Sub
#End Region
End Class
End Namespace
