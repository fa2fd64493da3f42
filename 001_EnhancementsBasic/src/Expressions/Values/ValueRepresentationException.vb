' Abstract base for exceptions raised when a literal value cannot be written back as text; it
' keeps the rejected value in a property with a private setter.
Namespace Expressions.Values


    <Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    Public MustInherit Class ValueRepresentationException

        Inherits TokenRepresentationException

        Friend Sub New(ByVal _value As Object)

            Value = _value

        End Sub

        Private __value As Object = 0
        Public Property Value() As Object
            Get
                Return __value
            End Get
            Private Set(ByVal _value As Object)
                __value = _value
            End Set
        End Property

    End Class

End Namespace
