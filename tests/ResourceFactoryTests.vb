''' <summary>
''' Checks that ResourceFactory.SetPropertyValueFromString parses text into the property's own type,
''' and that text which does not parse leaves the current value alone.
''' </summary>
Public Class ResourceFactoryTests
    ''' <summary>
    ''' Its non-default starting values make an unchanged property visible in the second test.
    ''' </summary>
    Public Class Target
        Public Property Text As String = "old"
        Public Property Int As Integer = 5
        Public Property UInt As UInteger = 5
        Public Property Lng As Long = 5
        Public Property ULng As ULong = 5
        Public Property Dbl As Double = 5
        Public Property Sng As Single = 5
        Public Property Dec As Decimal = 5
        Public Property Bool As Boolean = False
    End Class

    Private Shared Sub SetFromText(ByVal target As Target, ByVal name As String, ByVal text As String)
        ResourceFactory.SetPropertyValueFromString(GetType(Target).GetProperty(name), target, text)
    End Sub

    <Fact>
    Public Sub TextIsParsedIntoEachSupportedType()
        Dim t As New Target
        SetFromText(t, "Text", "new")
        SetFromText(t, "Int", "-7")
        ' These values lie past the next smaller type: 4000000000 above Integer.MaxValue,
        ' -9000000000 below Integer.MinValue, 18000000000000000000 above Long.MaxValue.
        SetFromText(t, "UInt", "4000000000")
        SetFromText(t, "Lng", "-9000000000")
        SetFromText(t, "ULng", "18000000000000000000")
        ' 0.25 and 0.5 are exact in binary, so the equality checks need no tolerance.
        SetFromText(t, "Dbl", "0.25")
        SetFromText(t, "Sng", "0.5")
        SetFromText(t, "Dec", "1.125")
        ' Upper-case TRUE is expected to parse as True.
        SetFromText(t, "Bool", "TRUE")
        Assert.Equal("new", t.Text)
        Assert.Equal(-7, t.Int)
        Assert.Equal(4000000000UI, t.UInt)
        Assert.Equal(-9000000000L, t.Lng)
        Assert.Equal(18000000000000000000UL, t.ULng)
        Assert.Equal(0.25, t.Dbl)
        Assert.Equal(0.5F, t.Sng)
        Assert.Equal(1.125D, t.Dec)
        Assert.True(t.Bool)
    End Sub

    <Fact>
    Public Sub TextThatDoesNotParseKeepsTheOldValue()
        Dim t As New Target
        SetFromText(t, "Int", "abc")
        ' -1 is out of range for UInteger, so it is expected to leave the 5 in place.
        SetFromText(t, "UInt", "-1")
        SetFromText(t, "Dec", "")
        SetFromText(t, "Bool", "yes")
        SetFromText(t, "Text", Nothing)
        Assert.Equal(5, t.Int)
        Assert.Equal(5UI, t.UInt)
        Assert.Equal(5D, t.Dec)
        Assert.False(t.Bool)
        Assert.Equal("old", t.Text)
    End Sub
End Class
