' Exception that carries one identifier text judged invalid. Its constructor is private, so the
' Friend ___Throw creates and throws it in one step.
Imports Enhancements.Basic.Assert

Namespace Expressions

    <Global.System.Serializable()>
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class IdentifierIsValidNotException
        Inherits Global.Enhancements.Basic.Expressions.IdentifierException

        ''' <summary>
        ''' Set once by the constructor; the property's setter is private, so the value stays fixed
        ''' afterwards.
        ''' </summary>
        Private __String As String = Nothing

        Private Sub New(ByVal _string As String)
            MyBase.New()
            Me.String = _string
        End Sub

        ''' <summary>
        ''' Retrieves the invalid Identifier's value.
        ''' </summary>
        Public Property [String] As String
            Get
                Return __String
            End Get
            Private Set(ByVal value As String)
                __String = value
            End Set
        End Property


        ''' <summary>
        ''' Never returns normally; code in the assembly calls this to raise the exception.
        ''' </summary>
        Friend Shared Sub ___Throw(ByVal _string As String)
            Dim _identifierIsValidNotException As New IdentifierIsValidNotException(_string)
            Throw _identifierIsValidNotException
        End Sub

    End Class

End Namespace
