Imports B = Enhancements.Basic
Imports Check = Enhancements.Basic.Assert

Namespace Basic

    ''' <summary>
    ''' Each test drives a check from the imported Assert module in two modes: with the throw flag
    ''' False a failing check returns False, and with it True it throws. The exception is named
    ''' after the state actually found, so it reads as the opposite of the check, e.g. IsNull on a
    ''' non-null value throws IsNullNotException.
    ''' </summary>
    Public Class AssertTests

        ''' <summary>
        ''' Each row is a check whose condition does not hold, called with the throw flag given, and
        ''' the exception named after the state found.
        ''' </summary>
        Public Shared ReadOnly Property FailingChecks As TheoryData(Of String, Func(Of Boolean, Boolean), Type)
            Get
                ' One object is passed as both arguments of the IsNot row, so the two references
                ' are identical and IsNot fails. The Is row instead builds two separate Objects,
                ' which differ by reference even though their contents match.
                Dim shared1 As New Object
                ' Both list rows read this list: 3 is absent, so IsListContaining fails; 2 is
                ' present, so IsListContainingNot fails.
                Dim list As New List(Of Integer) From {1, 2}
                ' Each lambda takes the throw flag, so the theory can run one failing check in
                ' both modes. Several rows pin an edge. A String is not accepted as exactly
                ' Object. A type is not derived of itself. "m" does not match "M", so comparison
                ' is case-sensitive. "dd" is not found through "d", so whole items are compared. 0
                ' lies in [0,0], so bounds count as inside. A Nothing element makes a list
                ' unfilled. With several patterns, IsInRegularExpression fails only when none
                ' matches.
                Return New TheoryData(Of String, Func(Of Boolean, Boolean), Type) From {
                    {"IsNull", Function(t) Check.IsNull("x", "x", t), GetType(B.IsNullNotException)},
                    {"IsNullNot", Function(t) Check.IsNullNot(Nothing, "x", t), GetType(B.IsNullException)},
                    {"IsEmptyNot", Function(t) Check.IsEmptyNot("", "x", t), GetType(B.IsEmptyException)},
                    {"IsUnicodeWhiteSpace", Function(t) Check.IsUnicodeWhiteSpace("a"c, "x", t), GetType(B.IsUnicodeWhiteSpaceNotException)},
                    {"IsOfType exact only", Function(t) Check.IsOfType("s", "x", GetType(Object), t), GetType(B.IsOfTypeNotException)},
                    {"IsOfTypeNot", Function(t) Check.IsOfTypeNot("s", "x", GetType(String), t), GetType(B.IsOfTypeException)},
                    {"IsDerivedOf self", Function(t) Check.IsDerivedOf(GetType(String), "x", GetType(String), t), GetType(B.IsDerivedOfNotException)},
                    {"IsDerivedOfNot", Function(t) Check.IsDerivedOfNot(GetType(ArgumentException), "x", GetType(Exception), t), GetType(B.IsDerivedOfException)},
                    {"IsInRange Integer", Function(t) Check.IsInRange(6, "x", 1, 5, t), GetType(B.IsInRangeNotException)},
                    {"IsInRange Long", Function(t) Check.IsInRange(5000000000L, "x", 0L, 4999999999L, t), GetType(B.IsInRangeNotException)},
                    {"IsInRange Decimal", Function(t) Check.IsInRange(1.5D, "x", 1.2D, 1.4D, t), GetType(B.IsInRangeNotException)},
                    {"IsInRange Date", Function(t) Check.IsInRange(#1/2/2010#, "x", #1/1/2009#, #1/1/2010#, t), GetType(B.IsInRangeNotException)},
                    {"IsInRange Short", Function(t) Check.IsInRange(0S, "x", 1S, 2S, t), GetType(B.IsInRangeNotException)},
                    {"IsInRange Byte", Function(t) Check.IsInRange(CByte(3), "x", CByte(1), CByte(2), t), GetType(B.IsInRangeNotException)},
                    {"IsInRangeNot Long", Function(t) Check.IsInRangeNot(0L, "x", 0L, 0L, t), GetType(B.IsInRangeException)},
                    {"IsInRangeNot Decimal", Function(t) Check.IsInRangeNot(0.5D, "x", 0.1D, 0.9D, t), GetType(B.IsInRangeException)},
                    {"Is", Function(t) Check.Is(New Object, "x", New Object, "y", t), GetType(B.IsNotException)},
                    {"IsNot", Function(t) Check.IsNot(shared1, "x", shared1, "y", t), GetType(B.IsException)},
                    {"IsTrue", Function(t) Check.IsTrue(False, "x", t), GetType(B.IsTrueNotException)},
                    {"IsTrueNot", Function(t) Check.IsTrueNot(True, "x", t), GetType(B.IsTrueException)},
                    {"IsIn ordinal", Function(t) Check.IsIn("m", "x", {"M", "d"}, t), GetType(B.IsInNotException)},
                    {"IsIn whole item", Function(t) Check.IsIn("dd", "x", {"d"}, t), GetType(B.IsInNotException)},
                    {"IsInRegularExpression", Function(t) Check.IsInRegularExpression("12a", "x", "^\d+$", t), GetType(B.IsInRegularExpressionNotException)},
                    {"IsInRegularExpression any", Function(t) Check.IsInRegularExpression("a", "x", {"^\d$", "^b$"}, t), GetType(B.IsInRegularExpressionNotException)},
                    {"IsArrayEmptyNot", Function(t) Check.IsArrayEmptyNot(New Long() {}, "x", t), GetType(B.IsArrayEmptyException)},
                    {"IsListFilled", Function(t) Check.IsListFilled(New Object() {1, Nothing}, "x", t), GetType(B.IsListFilledNotException)},
                    {"IsListContaining", Function(t) Check.IsListContaining(list, "x", 3, "y", t), GetType(B.IsListContainingNotException)},
                    {"IsListContainingNot", Function(t) Check.IsListContainingNot(list, "x", 2, "y", t), GetType(B.IsListContainingException)},
                    {"IsListWithUniqueValues", Function(t) Check.IsListWithUniqueValues(New String() {"a", "b", "a"}, "x", t), GetType(B.IsListWithUniqueValuesNotException)}
                }
            End Get
        End Property

        ''' <summary>
        ''' The theory reuses each row's lambda twice, once per mode, so a check must have no side
        ''' effect that changes its outcome between calls.
        ''' </summary>
        <Theory>
        <MemberData(NameOf(FailingChecks))>
        Public Sub FailingCheck_ReturnsFalse_OrThrowsTheStateFound(ByVal name As String, ByVal check As Func(Of Boolean, Boolean), ByVal expected As Type)
            ' The row name is passed as the message, so a False-mode failure reports which row
            ' broke.
            Assert.False(check(False), name)
            ' Assert.Throws with a Type requires the exact exception type, so a derived exception
            ' would fail the row too.
            Dim thrown As Exception = Assert.Throws(expected, Sub() check(True))
            ' The cast needs every exception in the table to derive from B.AssertException.
            ' ObjectName must be the first name given ("x"), even in rows that also pass a second
            ' name "y".
            Assert.Equal("x", DirectCast(thrown, B.AssertException).ObjectName)
        End Sub

        ''' <summary>
        ''' These holding cases mirror the edges of the failing rows, so together they fix each
        ''' boundary from both sides.
        ''' </summary>
        <Fact>
        Public Sub HoldingChecks_ReturnTrue()
            Assert.True(Check.IsListFilled(New List(Of String)(), "x", True)) ' empty lists are filled
            Assert.True(Check.IsInRange(5, "x", 1, 5, True)) ' bounds are inclusive
            ' The bounds are taken as given, minimum 5 and maximum 1, and not reordered, so
            ' nothing falls inside them.
            Assert.True(Check.IsInRangeNot(3, "x", 5, 1, True)) ' no value lies in a reversed range
            ' A single space is not empty: IsEmptyNot fails only on a zero-length string, as in
            ' the failing row with "".
            Assert.True(Check.IsEmptyNot(" ", "x", True))
            ' The exact-case counterpart of the "IsIn ordinal" failing row.
            Assert.True(Check.IsIn("M", "x", {"y", "M"}, True))
            ' A subclass passes where the type itself fails (see the "IsDerivedOf self" row).
            Assert.True(Check.IsDerivedOf(GetType(ArgumentException), "x", GetType(Exception), True))
            ' Is compares references, and the runtime keeps one Type object per type, so
            ' GetType(String) and "s".GetType() are the same instance.
            Assert.True(Check.Is(GetType(String), "x", "s".GetType(), "y", True))
            ' With several patterns the check holds when any one matches; here "^b$" does.
            Assert.True(Check.IsInRegularExpression("b", "x", {"^\d$", "^b$"}, True))
            Assert.True(Check.IsListWithUniqueValues(New Integer() {1, 2}, "x", True))
        End Sub

        ''' <summary>
        ''' The throw flag governs only the checked condition. Null arguments are rejected with
        ''' IsNullException even in False mode, including a null second object given to Is.
        ''' </summary>
        <Fact>
        Public Sub NullArguments_ThrowIsNullException_WhateverTheFlag()
            Assert.Throws(Of B.IsNullException)(Function() Check.IsEmptyNot(Nothing, "x", False))
            Assert.Throws(Of B.IsNullException)(Function() Check.IsListFilled(Nothing, "x", False))
            Assert.Throws(Of B.IsNullException)(Function() Check.IsOfType(Nothing, "x", GetType(String), False))
            Assert.Throws(Of B.IsNullException)(Function() Check.Is("a", "x", Nothing, "y", False))
        End Sub

        <Fact>
        Public Sub Exceptions_KeepTheValueFound()
            Dim thrown = Assert.Throws(Of B.IsInRangeNotException)(Function() Check.IsInRange(7L, "x", 1L, 5L, True))
            ' Comparing Object arrays keeps the boxed types, so the value and both bounds must
            ' come back as Long; an Integer 7 would not be equal.
            Assert.Equal(New Object() {7L, 1L, 5L}, New Object() {thrown.Object, thrown.ObjectMinimum, thrown.ObjectMaximum})
            ' Equal(Of Object) compares the exception's Object property against "v" without a
            ' conversion.
            Assert.Equal(Of Object)("v", Assert.Throws(Of B.IsNullNotException)(Function() Check.IsNull("v", "x", True)).Object)
        End Sub

    End Class

End Namespace
