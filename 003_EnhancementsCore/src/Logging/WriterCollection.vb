' Keeps an ordered list of writers that can be indexed, added, removed and enumerated, and passes
' each record to every writer in that order. Adding a writer already present, or removing one that
' is absent, fails an assertion. Disposal is one-way: it marks the collection disposed, disposes
' each writer, then empties the list. Every member asserts first that disposal has not happened.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "


#End Region

Namespace Logging

  ''' <summary>
  ''' The class that models the writers collection.
  ''' </summary>
  <System.Diagnostics.DebuggerStepThrough()> _
  Public NotInheritable Class WriterCollection
    Implements IEnumerable

#Region " Constructors "

#Region " Internal "

    Friend Sub New()

      MyBase.New()

    End Sub

#End Region

#End Region

#Region " Properties "

    Default Public ReadOnly Property Item(ByVal _index As Integer) As Writer
      Get

        ___Assert.___IsDisposedNot("WriterCollection[instance]", Me.___DisposeCalled, True)

        ' The count is checked before the index so that an empty collection fails on its count,
        ' since with no items the index range would be 0 to -1.
        ___Assert.___IsInRange("__Collection.Count", Me.__Collection.Count, 1, Integer.MaxValue, True)
        ___Assert.___IsInRange("_index", _index, 0, Me.__Collection.Count - 1, True)

        Return Me.__Collection(_index)

      End Get
    End Property

    Public ReadOnly Property Count() As Integer
      Get

        ___Assert.___IsDisposedNot("WriterCollection[instance]", Me.___DisposeCalled, True)

        Return Me.__Collection.Count

      End Get
    End Property

#End Region

#Region " Methods "

    Public Sub Add(ByVal _writer As Writer)

      ___Assert.___IsDisposedNot("WriterCollection[instance]", Me.___DisposeCalled, True)
      ___Assert.___IsNullNot("_writer", _writer, True)

      ' Contains uses the writer's Equals, so the same instance cannot be added twice.
      ___Assert.___IsTrueNot("__Collection.Contains(_writer)", Me.__Collection.Contains(_writer), True)

      Me.__Collection.Add(_writer)

    End Sub

    Public Sub Clear()

      ___Assert.___IsDisposedNot("WriterCollection[instance]", Me.___DisposeCalled, True)

      Me.__Collection.Clear()

    End Sub

    Public Sub Remove(ByVal _writer As Writer)

      ___Assert.___IsDisposedNot("WriterCollection[instance]", Me.___DisposeCalled, True)
      ___Assert.___IsNullNot("_writer", _writer, True)

      ' A writer that is not present fails here, where List.Remove alone would just return False.
      ___Assert.___IsTrue("__Collection.Contains(_writer)", Me.__Collection.Contains(_writer), True)

      Me.__Collection.Remove(_writer)

    End Sub

    Public Sub RemoveAt(ByVal _index As Integer)

      ___Assert.___IsDisposedNot("WriterCollection[instance]", Me.___DisposeCalled, True)

      ___Assert.___IsInRange("__Collection.Count", Me.__Collection.Count, 1, Integer.MaxValue, True)
      ___Assert.___IsInRange("_index", _index, 0, Me.__Collection.Count - 1, True)

      Me.__Collection.RemoveAt(_index)

    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

      ___Assert.___IsDisposedNot("WriterCollection[instance]", Me.___DisposeCalled, True)

      ' This hands out the list's own enumerator, so adding or removing writers while enumerating
      ' makes the next MoveNext throw.
      Return DirectCast(Me.__Collection.GetEnumerator, IEnumerator)

    End Function

#Region " Internal "

    Friend Sub ___Write(ByVal _record As ___Record)

      ___Assert.___IsDisposedNot("WriterCollection[instance]", Me.___DisposeCalled, True)

      ___Assert.___IsNullNot("_record", _record, True)
      ' The record's fields are checked once here, before any writer sees it.
      ___Assert.___IsEmptyNot("_record.___UnformattedIdentifier", _record.___UnformattedIdentifier, True)
      ___Assert.___IsNullNot("_record.___UnformattedCallingProcedure", _record.___UnformattedCallingProcedure, True)
      ___Assert.___IsNullNot("_record.___UnformattedObjects", _record.___UnformattedObjects, True)

      ' Writers get the record in the order they were added. An exception from one stops the loop,
      ' so later writers miss that record.
      For Each _writer As Writer In Me.__Collection

        _writer.___Write(_record)

      Next _writer

    End Sub

#End Region

#End Region

#Region " Fields "

#Region " Private "

    Private __Collection As New List(Of Writer)

    Private __DisposeCalled As Boolean = False

#End Region

#End Region

#Region " Properties "

#Region " Internal "

    Friend Property ___DisposeCalled As Boolean
      Get

        Return Me.__DisposeCalled

      End Get
      Private Set(ByVal _value As Boolean)

        ___Assert.___IsDisposedNot("WriterCollection[instance]", Me.___DisposeCalled, True)
        ___Assert.___IsTrue("___DisposeCalled._value", _value, True)

        Me.__DisposeCalled = _value

      End Set
    End Property

#End Region

#End Region

#Region " Methods "

#Region " Internal "

    Friend Sub ___Dispose()

      ___Assert.___IsDisposedNot("WriterCollection[instance]", Me.___DisposeCalled, True)

      ' The flag is set before the writers are disposed, so a call back into this collection from
      ' a writer's dispose fails the not-disposed assertion.
      Me.___DisposeCalled = True

      For Each _writer As Writer In Me.__Collection

        _writer.___Dispose()

      Next _writer

      ' Clearing drops the references to the disposed writers. The collection stays unusable
      ' because the flag remains set.
      Me.__Collection.Clear()

    End Sub

#End Region

#End Region

  End Class

End Namespace
