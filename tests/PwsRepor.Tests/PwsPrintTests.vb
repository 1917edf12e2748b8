Imports PwsRepor

Public Class PwsPrintTests

    ''' <summary>
    ''' A blank path gives "". A single leading backslash becomes a UNC prefix, a doubled backslash
    ''' after a drive collapses to one, and a trailing backslash is added. A: paths raise the 路徑錯誤
    ''' message box but are still returned.
    ''' </summary>
    <Fact>
    Public Sub CheckPath_MakesTheAccessFolderEndInOneBackslash()
        Dim shownLines = Shown.Run(
            Sub()
                Assert.Equal("", CheckPath("   "))
                Assert.Equal("\\srv\share\", CheckPath("\srv\share"))
                Assert.Equal("\\srv\share\", CheckPath("\\srv\share\"))
                Assert.Equal("D:\data\", CheckPath("D:\\data"))
                Assert.Equal("A:\data\", CheckPath("A:\data"))
            End Sub)
        Assert.Equal({"MsgBox 路徑錯誤: A:\data"}, shownLines)
    End Sub

    ''' <summary>
    ''' DBNull, Nothing and a plain Object all give "". Strings are trimmed and numbers come back as
    ''' their text.
    ''' </summary>
    <Fact>
    Public Sub NoNull_GivesTrimmedTextOrEmpty()
        Assert.Equal("", NoNull(DBNull.Value))
        Assert.Equal("", NoNull(Nothing))
        Assert.Equal("", NoNull(New Object()))
        Assert.Equal("S001", NoNull("  S001 "))
        Assert.Equal("12.5", NoNull(12.5))
    End Sub

    ''' <summary>
    ''' Passing 烫金 matches suppliers stored under either 燙金 or 烫金 in EL1, joined to the names in
    ''' EL11 by code. 丙印刷 is left out, and 乙燙金 is listed before 甲燙金.
    ''' </summary>
    <Fact>
    Public Sub LoadFactoryNameToComboxa_ListsTheSuppliersOfTheProcess_InEitherSpelling()
        Connect("範例印刷")
        Empty("EL1", "EL11")
        Execute("INSERT INTO EL11 (EL110, EL112) VALUES ('F01', '甲燙金'), ('F02', '乙燙金'), ('F03', '丙印刷')")
        Execute("INSERT INTO EL1 (EL10, EL11) VALUES ('F01', '燙金'), ('F02', '烫金'), ('F03', '印刷')")
        Using combo As New ComboBox
            LoadFactoryNameToComboxa(combo, "烫金")
            Assert.Equal({"乙燙金", "甲燙金"}, combo.Items.Cast(Of String))
        End Using
    End Sub

    ''' <summary>
    ''' A missing name gives the default. A third argument of 1 reads 備用, and 0 reads 值.
    ''' </summary>
    <Fact>
    Public Sub GetLongSet_ReadsTheSettingRowOrGivesTheDefault()
        Connect("範例印刷")
        Empty("系統選項設定")
        Execute("INSERT INTO 系統選項設定 (名稱, 值, 備用) VALUES (@p0, @p1, @p2)", "CompanyTel", "值", "02-12345678")
        Assert.Equal("02-87654321", GetLongSet("CompanyFax", "02-87654321", 1))
        Assert.Equal("02-12345678", GetLongSet("CompanyTel", "", 1))
        Assert.Equal("值", GetLongSet("CompanyTel", "", 0))
    End Sub

End Class
