Imports PwsRepor

Public Class PwsPrintTests

    <Fact>
    Public Sub CheckPath_MakesTheAccessFolderEndInOneBackslash()
        Dim texts = MessageBoxes.Collect(
            Sub()
                Assert.Equal("", CheckPath("   "))
                Assert.Equal("\\srv\share\", CheckPath("\srv\share"))
                Assert.Equal("\\srv\share\", CheckPath("\\srv\share\"))
                Assert.Equal("D:\data\", CheckPath("D:\\data"))
                Assert.Equal("A:\data\", CheckPath("A:\data"))
            End Sub)
        Assert.Equal({"路徑錯誤: A:\data"}, texts)
    End Sub

    <Fact>
    Public Sub NoNull_GivesTrimmedTextOrEmpty()
        Assert.Equal("", NoNull(DBNull.Value))
        Assert.Equal("", NoNull(Nothing))
        Assert.Equal("", NoNull(New Object()))
        Assert.Equal("S001", NoNull("  S001 "))
        Assert.Equal("12.5", NoNull(12.5))
    End Sub

End Class
