' Defines two assert exceptions that carry the details of a failed type check or type-and-value
' check. In each class the private constructor is reached only through the Friend ___Throw, which
' builds the exception and throws it at once. The properties have private setters, so their values
' are fixed at construction. The public parameterless constructor passes Nothing as the object
' name and leaves every property at Nothing.
Namespace Expressions.Values


    ''' <summary>
    ''' Records a value name, a Type, a second name and a second object, all set together by the
    ''' private constructor.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class IsValidTypeAndValueNotException

        Inherits AssertException

#Region "CONSTRUCTORS"

        Public Sub New()

            MyBase.New(Nothing)

        End Sub

        Private Sub New(ByVal _objectName As String, ByVal _object As Type, ByVal _object2Name As String, ByVal _object2 As Object)

            MyBase.New(_objectName)

            Me.Object = _object
            Object2Name = _object2Name
            Object2 = _object2

        End Sub

#End Region

#Region "PROPERTIES"

        ''' <summary>
        ''' Holds a Type even though it backs the property named Object; the first name itself goes
        ''' to the AssertException base.
        ''' </summary>
        Private __object As Type = Nothing
        Public Property [Object]() As Type
            Get
                Return __object
            End Get
            Private Set(ByVal _value As Type)
                __object = _value
            End Set
        End Property

        Private __object2Name As String = Nothing
        Public Property Object2Name() As String
            Get
                Return __object2Name
            End Get
            Private Set(ByVal _value As String)
                __object2Name = _value
            End Set
        End Property

        Private __object2 As Object = Nothing
        Public Property Object2() As Object
            Get
                Return __object2
            End Get
            Private Set(ByVal _value As Object)
                __object2 = _value
            End Set
        End Property

#End Region

#Region "METHODS"

        Friend Shared Sub ___Throw(ByVal _objectName As String, ByVal _object As Type, ByVal _object2Name As String, ByVal _object2 As Object)
            Dim _exception As IsValidTypeAndValueNotException = New IsValidTypeAndValueNotException(_objectName, _object, _object2Name, _object2)
            Throw _exception
        End Sub

#End Region

    End Class


    ''' <summary>
    ''' Same pattern as above, but records only a name and a Type.
    ''' </summary>
    <Serializable()>
    <System.Diagnostics.DebuggerStepThrough()>
    Public NotInheritable Class IsValidTypeNotException

        Inherits AssertException

#Region "CONSTRUCTORS"

        Public Sub New()

            MyBase.New(Nothing)

        End Sub

        Private Sub New(ByVal _objectName As String, ByVal _object As Type)

            MyBase.New(_objectName)

            Me.Object = _object

        End Sub

#End Region

#Region "PROPERTIES"

        Private __object As Type = Nothing
        Public Property [Object]() As Type
            Get
                Return __object
            End Get
            Private Set(ByVal _value As Type)
                __object = _value
            End Set
        End Property

#End Region

#Region "METHODS"

        Friend Shared Sub ___Throw(ByVal _objectName As String, ByVal _object As Type)
            Dim _exception As IsValidTypeNotException = New IsValidTypeNotException(_objectName, _object)
            Throw _exception
        End Sub

#End Region

    End Class


End Namespace
