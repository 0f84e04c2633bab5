Public Class ReliableSQLFunctionsTests
    Implements IDisposable

    Private ReadOnly _path As String = Path.GetTempFileName()
    Private ReadOnly _bytes As Byte() = Enumerable.Range(0, 3000).Select(Function(i) CByte(i Mod 251)).ToArray()

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(_path)
    End Sub

    <Theory>
    <InlineData("abc", "A9993E364706816ABA3E25717850C26C9CD0D89D")>
    <InlineData("", "DA39A3EE5E6B4B0D3255BFEF95601890AFD80709")>
    Public Sub CalculateSHA1GivesUppercaseHex(text As String, hash As String)
        Assert.Equal(hash, ReliableSQLFunctions.CalculateSHA1(text, Encoding.UTF8))
    End Sub

    <Fact>
    Public Sub CreateTempDataSetTakesALooseTableAndCopiesAnOwnedOne()
        Dim loose As New DataTable("Calls")
        Assert.Same(loose, ReliableSQLFunctions.CreateTempDataSet(loose).Tables(0))

        Dim owned As New DataTable("Units")
        owned.Columns.Add("Name")
        owned.Rows.Add("Unit 7")
        Dim owner As New DataSet()
        owner.Tables.Add(owned)

        Dim copy = ReliableSQLFunctions.CreateTempDataSet(owned).Tables(0)
        Assert.NotSame(owned, copy)
        Assert.Equal("Unit 7", copy.Rows(0)("Name"))
        Assert.Same(owner, owned.DataSet)
    End Sub

    <Fact>
    Public Sub StreamsAreCopiedToMemoryAndFiles()
        Assert.Equal(True, ReliableSQLFunctions.StreamToFile(_bytes, _path))
        Assert.Equal(True, ReliableSQLFunctions.StreamToFile(_bytes.Take(10).ToArray(), _path))
        Assert.Equal(10, New FileInfo(_path).Length)
        Assert.Equal(False, ReliableSQLFunctions.StreamToFile(_bytes, Path.Combine(_path, "no", "such.bin")))

        File.WriteAllBytes(_path, _bytes)
        Dim fromFile = ReliableSQLFunctions.StreamToMemory(_path)
        Assert.Equal(0L, fromFile.Position)
        Assert.Equal(_bytes, fromFile.ToArray())
        Assert.Equal(_bytes, ReliableSQLFunctions.StreamToMemory(New MemoryStream(_bytes)).ToArray())
    End Sub

    <Fact>
    Public Sub WriteToEventLogReturnsFalseInsteadOfThrowing()
        Assert.False(ReliableSQLFunctions.WriteToEventLog("entry", ""))
    End Sub

End Class
