' Stand-in for the analytics attributes that the program marks its start, exit and features with.
' The analytics service is not rebuilt: these attributes only let the program compile, and do nothing.

Namespace PreEmptive.Attributes

  <AttributeUsage(AttributeTargets.Method)>
  Public NotInheritable Class SetupAttribute : Inherits Attribute
    Public Property CustomEndpoint As String
  End Class

  <AttributeUsage(AttributeTargets.Method)>
  Public NotInheritable Class TeardownAttribute : Inherits Attribute
  End Class

  <AttributeUsage(AttributeTargets.Method)>
  Public NotInheritable Class FeatureAttribute : Inherits Attribute
    Public Sub New(ByVal _name As String)
      Me.Name = _name
    End Sub
    Public ReadOnly Property Name As String
  End Class

End Namespace
