Namespace Primitives
''' <summary>Represents the range of an occurrence.</summary>
<Serializable, DebuggerStepThrough> _
Public NotInheritable Class Occurrence
#Region "Fields"
    Private __BeginIndex As Integer = 0
    Private __EndIndex As Integer = 0
#End Region
#Region "Properties"
    'Logic
    ''' <summary>Gets The Index Where The Occurrence Begins.</summary>
    ''' <value>An integer.</value>
    ''' <return>An integer.</return>
    Public Property BeginIndex As Integer
        Get
            Return __BeginIndex
        End Get
        Private Set(ByVal value As Integer)
            __BeginIndex = value
        End Set
    End Property
    ''' <summary>Gets The Index Where The Occurrence Ends.</summary>
    ''' <value>An integer.</value>
    ''' <return>An integer.</return>
    Public Property EndIndex As Integer
        Get
            Return __EndIndex
        End Get
        Private Set(ByVal value As Integer)
            __EndIndex = value
        End Set
    End Property
#End Region
#Region "Methods"
    ''' <summary>Initializes A New Instance.</summary>
    Friend Sub New(ByVal _beginIndex As Integer, ByVal _endIndex As Integer)
        MyBase.New()
        ' Both indices are inclusive. BeginIndex is never negative and EndIndex never below it, so
        ' an occurrence always spans at least one position.
        Assert.IsInRange(_beginIndex, "_beginIndex", 0, Integer.MaxValue, True)
        Assert.IsInRange(_endIndex, "_endIndex", _beginIndex, Integer.MaxValue, True)
        ' The setters are private, so the range cannot change after construction.
        BeginIndex = _beginIndex
        EndIndex = _endIndex
    End Sub
#End Region
End Class
End Namespace
