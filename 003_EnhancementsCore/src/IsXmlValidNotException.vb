''' <summary>
''' Represents errors that occur when a Xml content is not valid against a given XML Schema one,
''' but should be valid.
''' Use this class only in conjunction with the 'Enhancements.Core.Assert' class.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public NotInheritable Class IsXmlValidNotException
	Inherits AssertException

#Region "        Constructors"
	''' <summary>
	''' Initializes a new instance.
	''' Use this constructor only in conjunction with the 'Enhancements.Core.Assert' class.
	''' </summary>
	''' <param name="_objectName">Name of the object instance that cause the error.</param>
	''' <param name="_objectXml">Value of the ObjectXml parameter.</param>
	''' <param name="_objectXmlSchema">Value of the ObjectXmlSchema parameter.</param>
	Friend Sub New(ByVal _objectName As String, ByVal _objectXml As Byte(), ByVal _objectXmlSchema As Byte())
		' Both the document and the schema are kept as raw bytes, and this class does no
		' decoding.
		MyBase.New(_objectName)
		Me.ObjectXml = _objectXml
		Me.ObjectXmlSchema = _objectXmlSchema
	End Sub
#End Region

#Region "        Properties"
	''' <summary>
	''' Gets the value of the ObjectXml parameter.
	''' </summary>
	''' <returns>ObjectXml parameter.</returns>
	Public Property ObjectXml() As Byte()
		Private Set(ByVal value As Byte())
			' The arrays are stored by reference, not copied, so changes the caller makes to
			' them later appear here.
			__ObjectXml = value
		End Set
		Get
			Return __ObjectXml
		End Get
	End Property
	Private __ObjectXml As Byte() = Array.CreateInstance(GetType(Byte), 0)

	''' <summary>
	''' Gets the value of the ObjectXmlSchema parameter.
	''' </summary>
	''' <returns>ObjectXmlSchema parameter.</returns>
	Public Property ObjectXmlSchema() As Byte()
		Private Set(ByVal value As Byte())
			__ObjectXmlSchema = value
		End Set
		Get
			Return __ObjectXmlSchema
		End Get
	End Property
	''' <summary>
	''' This relies on Option Strict Off, because the untyped Array narrows to Byte(). The
	''' constructor always replaces this empty default.
	''' </summary>
	Private __ObjectXmlSchema As Byte() = Array.CreateInstance(GetType(Byte), 0)
#End Region

End Class
