Namespace Expressions

    ''' <summary>
    ''' The base of the Exceptions raised for Identifiers.
    ''' </summary>
    <Global.System.Serializable()>
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Public MustInherit Class IdentifierException
        Inherits Global.Enhancements.Basic.Expressions.Exception

        ''' <summary>
        ''' Friend, so only types in this assembly can derive from this base.
        ''' </summary>
        Friend Sub New()
            MyBase.New()
        End Sub

    End Class

End Namespace
