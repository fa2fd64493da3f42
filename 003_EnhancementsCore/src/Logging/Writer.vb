' Defines the base that writers derive from. It holds a writer configuration and a formatter,
' which only subclasses or this assembly may set, and leaves the use flag, the per-record write
' and disposal to subclasses. A flag records that disposal has happened, and it can only be set
' once.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "


#End Region

Namespace Logging

  ''' <summary>
  ''' The abstract base class for writers.
  ''' </summary>
  Public MustInherit Class Writer

#Region " Constructors "

#Region " Internal "

    Friend Sub New()

      MyBase.New()

    End Sub

#End Region

#End Region

#Region " Properties "

    ''' <summary>
    ''' Gets or sets the configuration.
    ''' </summary>
    Public Overridable Property Configuration As WriterConfiguration
      Get

        Return __Configuration

      End Get
      Protected Friend Set(ByVal _value As WriterConfiguration)

        __Configuration = _value

      End Set
    End Property

    ''' <summary>
    ''' Gets or sets the formatter.
    ''' </summary>
    Public Overridable Property Formatter As Formatter
      Get

        Return __Formatter

      End Get
      Protected Friend Set(ByVal _value As Formatter)

        __Formatter = _value

      End Set
    End Property

    ''' <summary>
    ''' Gets or sets whether the writer is used.
    ''' </summary>
    Public MustOverride Property Use As Boolean

#End Region

#Region " Internal "

#Region " Abstract "

    ''' <summary>
    ''' Subclasses receive each record here. WriterCollection.___Write calls this for every writer
    ''' it holds, in the order they were added.
    ''' </summary>
    Friend MustOverride Sub ___Write(ByVal _record As ___Record)

#End Region

#Region " Dispose "

    Friend MustOverride Sub ___Dispose()

#End Region

#End Region

#Region " Protected and Friend "

#Region " Observable Fields "

    ''' <summary>
    ''' Backing field for Use. Subclasses must read and write it themselves because the property is
    ''' abstract.
    ''' </summary>
    Protected Friend __Use As Boolean = False

#End Region

#End Region

#Region " Private "

#Region " Fields "

    Private __Configuration As WriterConfiguration = Nothing

    Private __Formatter As Formatter = Nothing

#End Region

#End Region

#Region " Fields "

#Region " Private "

    Private __DisposeCalled As Boolean = False

#End Region

#End Region

#Region " Properties "

#Region " Internal "

    Friend Property ___DisposeCalled As Boolean
      Get

        Return Me.__DisposeCalled

      End Get
      Set(ByVal _value As Boolean)

        ' The flag can only go from False to True once: a second set fails the not-disposed
        ' assertion, and setting False fails the second one.
        ___Assert.___IsDisposedNot("Writer[instance]", Me.___DisposeCalled, True)
        ___Assert.___IsTrue("___DisposeCalled._value", _value, True)

        Me.__DisposeCalled = _value

      End Set
    End Property

#End Region

#End Region

  End Class

End Namespace
