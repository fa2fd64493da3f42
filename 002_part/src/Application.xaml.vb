' Creates the shared expression compiler at application startup and then loads the stored used
' expressions; the exit handler does nothing.
Imports System.Windows
Imports PreEmptive.Attributes

Class Application

  Public Shared Compiler As Enhancements.Basic.Expressions.Compiler = Nothing

  <Setup(CustomEndpoint:="analytics.example/PreEmptive.Web.Services.Messaging/MessagingServiceV2.asmx")>
  Private Sub __Startup(_sender As Object, _data As StartupEventArgs) Handles Me.Startup
    ' ControlAction's constructor subscribes to an event on this shared field, so it must be
    ' assigned before any ControlAction is built.
    Compiler = New Enhancements.Basic.Expressions.Compiler( _
      True, _
      True, _
      True, _
      True, _
      True, _
      True, _
      True, _
      {New NewFunction()} _
    )
    UsedExpressionCollection.Initialize()
  End Sub

  <Teardown()>
  Private Sub __Exit(_sender As Object, _data As ExitEventArgs) Handles Me.Exit
    'i know of no need for teardown actions now
  End Sub

End Class
