''' <summary>
''' Merges with the XAML markup, so the named Runs become fields that code can fill.
''' </summary>
Public Class ControlUsageScenarios

End Class
