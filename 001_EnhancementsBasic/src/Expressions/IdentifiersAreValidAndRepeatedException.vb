' Exception that carries several identifier texts, reported through the Strings property. Its
' constructor is private, so the Friend ___Throw creates and throws it in one step.
Imports Enhancements.Basic.Assert

Namespace Expressions

    <Global.System.Serializable()>
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class IdentifiersAreValidAndRepeatedException
        Inherits Global.Enhancements.Basic.Expressions.IdentifierException

        ''' <summary>
        ''' Holds the caller's array reference as given, so later changes to that array show through
        ''' Strings.
        ''' </summary>
        Private __Strings As String() = Nothing

        Private Sub New(ByVal _strings As String())
            MyBase.New()
            Me.Strings = _strings
        End Sub

        ''' <summary>
        ''' Retrieves the repeated Identifiers' values.
        ''' </summary>
        Public Property Strings As String()
            Get
                Return __Strings
            End Get
            Private Set(ByVal value As String())
                __Strings = value
            End Set
        End Property


        ''' <summary>
        ''' Never returns normally; code in the assembly calls this to raise the exception.
        ''' </summary>
        Friend Shared Sub ___Throw(ByVal _strings As String())
            Dim _identifiersAreValidAndRepeatedException As New IdentifiersAreValidAndRepeatedException(_strings)
            Throw _identifiersAreValidAndRepeatedException
        End Sub

    End Class

End Namespace
