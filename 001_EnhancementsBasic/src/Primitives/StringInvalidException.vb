Namespace Primitives
''' <summary>Represents an exception that occured where a string object is invalid.</summary>
<Serializable, DebuggerStepThrough> _
Public NotInheritable Class StringInvalidException
    Inherits Exception
#Region "Fields"
    Private __ObjectName As String = Nothing
    Private __Object As String = Nothing
#End Region
#Region "Properties"
    ''' <summary>Gets the name of the object.</summary>
    ''' <value>The name of the object.</value>
    ''' <return>The name of the object.</return>
    Public Property ObjectName As String
        Get
            Return __ObjectName
        End Get
        Private Set(ByVal value As String)
            __ObjectName = value
        End Set
    End Property
    ''' <summary>Gets the value of the object.</summary>
    ''' <value>The value of the object.</value>
    ''' <return>The value of the object.</return>
    Public Property [Object] As String
        Get
            Return __Object
        End Get
        Private Set(ByVal value As String)
            __Object = value
        End Set
    End Property
#End Region
#Region "Methods"
    ''' <summary>
    ''' This is private, so instances come only from ___Throw. The parameterless base constructor
    ''' gives the default message.
    ''' </summary>
    Private Sub New(ByVal _objectName As String, ByVal _object As String)
        MyBase.New()
        ObjectName = _objectName
        [Object] = _object
    End Sub
    ''' <summary>
    ''' This is Friend, so only this assembly raises it. It carries the argument name and the whole
    ''' offending string, not just the failing part.
    ''' </summary>
    Friend Shared Sub ___Throw(ByVal _objectName As String, ByVal _object As String)
        Dim _returnValue As New StringInvalidException(_objectName, _object)
        Throw _returnValue
    End Sub
#End Region
End Class
End Namespace
