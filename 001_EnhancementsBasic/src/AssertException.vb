' Abstract serializable exception base that records the name of the object whose check failed;
' derived exceptions supply it through the protected constructor, and the private setter leaves it
' read-only afterwards.
Imports System.Diagnostics

''' <summary>
''' Represents a parameter assertion error occured in a method.
''' </summary>
<Serializable(), DebuggerStepThrough()> _
Public MustInherit Class AssertException
    Inherits Exception

    Private __ObjectName As String = Nothing

#Region "Constructors"

    Protected Sub New(ByVal _objectName As String)
        ObjectName = _objectName
    End Sub

#End Region

#Region "Properties"

    Public Property ObjectName As String
        Get
            Return __ObjectName
        End Get
        Private Set(ByVal value As String)
            __ObjectName = value
        End Set
    End Property

#End Region

End Class
