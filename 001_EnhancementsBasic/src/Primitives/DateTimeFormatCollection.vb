' Ordered, index-accessible list of DateTimeFormat parts, which DateTime.Format enumerates to
' produce its output. Each member forwards to a private List(Of DateTimeFormat), with Assert
' checks on arguments and indices beforehand. Enumeration returns the list's own enumerator, so
' List forbids changing the collection during a For Each over it.
Option Strict On
Option Explicit On
Option Infer Off

Namespace Primitives
<System.Serializable(), System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class DateTimeFormatCollection
    Implements System.Collections.IEnumerable

#Region " Declarations "

    Private __Collection As List(Of DateTimeFormat)

#End Region

#Region " Construction "

    Public Sub New()
        __Collection = New List(Of DateTimeFormat)
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Parts are kept in insertion order, which is the order in which their text appears in
    ''' formatted output.
    ''' </summary>
    Public Sub Add(ByVal _format As DateTimeFormat)
        Assert.IsNullNot(_format, "_format", True)
        Assert.IsListContainingNot(__Collection, "__Collection", _format, "_format", False)

        __Collection.Add(_format)
    End Sub

    Public Sub Clear()
        __Collection.Clear()
    End Sub

    Public Sub Remove(ByVal _format As DateTimeFormat)
        Assert.IsNullNot(_format, "_format", True)
        Assert.IsListContaining(__Collection, "__Collection", _format, "_format", False)

        __Collection.Remove(_format)
    End Sub

    ''' <summary>
    ''' The non-empty check comes first, so the index range check with an upper bound of Count - 1
    ''' is only reached once there is at least one item.
    ''' </summary>
    Public Sub RemoveAt(ByVal _index As Integer)
        Assert.IsInRange(__Collection.Count, "__Collection.Count", 1, Integer.MaxValue, True)
        Assert.IsInRange(_index, "_index", 0, __Collection.Count - 1, True)

        __Collection.RemoveAt(_index)
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Default Property Item(ByVal _index As Integer) As DateTimeFormat
        Get
            Assert.IsInRange(__Collection.Count, "__Collection.Count", 1, Integer.MaxValue, True)
            Assert.IsInRange(_index, "_index", 0, __Collection.Count - 1, True)

            Return __Collection(_index)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return __Collection.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return __Collection.GetEnumerator
    End Function

#End Region

End Class
End Namespace
