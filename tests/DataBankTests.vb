''' <summary>
''' Checks that DataBank keeps one value per type and key through a Save and Load round trip, and
''' that it can empty one type or all of them.
''' </summary>
Public Class DataBankTests
    <Fact>
    Public Sub SavedValuesLoadBackByTypeAndKey()
        Dim bank As New DataBank
        bank.SetValue("score", 10)
        bank.SetValue("score", 42)
        ' The Integer 42 replaces 10, while the Double 1.5 is a separate entry under the same key,
        ' so with the String name the loaded bank should hold three entries.
        bank.SetValue("score", 1.5)
        bank.SetValue("name", "Ann")
        Dim file As String = Path.GetTempFileName()
        bank.Save(file)
        Dim loaded As DataBank = DataBank.Load(file)
        IO.File.Delete(file)

        Assert.Equal(42, loaded.GetValue(Of Integer)("score"))
        Assert.Equal(1.5, loaded.GetValue(Of Double)("score"))
        Assert.Equal("Ann", loaded.GetValue(Of String)("name"))
        Assert.True(loaded.ContainsValue(Of String)("name"))
        Assert.False(loaded.ContainsValue(Of String)("score"))
        Assert.Equal(3, loaded.EntryCount())

        ' Load builds only the types a bank of plain values is made of.
        bank.SetValue("place", New Point(1, 2))
        bank.Save(file)
        Assert.Throws(Of SerializationException)(Function() DataBank.Load(file))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ClearEmptiesOneTypeOrAll()
        Dim bank As New DataBank
        bank.SetValue("lives", 3)
        bank.SetValue("name", "Ann")
        bank.Clear(Of Integer)()
        Assert.Equal(0, bank.EntryCount(Of Integer)())
        ' A key whose type was cleared is expected to read back as the default 0, not to throw.
        Assert.Equal(0, bank.GetValue(Of Integer)("lives"))
        Assert.Equal(1, bank.EntryCount())
        bank.Clear()
        Assert.Equal(0, bank.EntryCount())
        Assert.Equal(0, bank.EntryCount(Of String)())
    End Sub
End Class
