''' <summary>The start and the delivery note (011), each in a process of its own.</summary>
Public Class StartTests

    Public Sub New()
        SaveSettings()
        Empty("系統選項設定", "EL12", "EL12B", "pellenor_1", "銷貨管理主表", "銷貨管理明細")
        ' The address and phone come from the 備用 column; the expected TextAddress1 and
        ' TextAddress2 join them with a space.
        Execute("INSERT INTO 系統選項設定 (名稱, 值, 備用) VALUES ('CompanyAddres', '', '台北市範例路1號'), ('CompanyTel', '', '02-12345678')")
        Execute("INSERT INTO EL12 (EL120, EL121, EL127, 客戶全銜) VALUES ('C01', '客戶甲', '12345678', '客戶甲股份有限公司'), ('C02', '客戶乙', '', '')")
        ' Only C01 has a delivery place row. S002 uses 自訂, and its expected address matches
        ' pellenor_1's row for print item 200, which is S002's first line.
        Execute("INSERT INTO EL12B (EL12B0, 送貨名稱, EL12B2, EL12B3, EL12B5) VALUES ('C01', '總公司', '王先生', '02-11112222', '台北市信義路1號')")
        Execute("INSERT INTO pellenor_1 (a0, 自訂送貨) VALUES (200, '新北市自訂路9號')")
        ' S001 and the shared date are passed as @p0 and @p1, and S002 reuses @p1.
        Execute("INSERT INTO 銷貨管理主表 (單據編號, 單據日期, 客戶, 業務, 送貨地點, 合計金額, 稅額, 應收金額) VALUES (@p0, @p1, '客戶甲', '李業務', '總公司', 1500, 75, 1575), ('S002', @p1, '客戶乙', '陳業務', '自訂', 800, 40, 840)", "S001", #1/5/2026#)
        ' S001 has three lines, so the note fills slots 1 to 3 and leaves slots 4 to 7 empty.
        Execute("INSERT INTO 銷貨管理明細 (單據編號, 印件編號, 品名, 請款數量, 單價, 小計) VALUES ('S001', '123', '型錄', 100, 5, 500), ('S001', '124', '海報', 50, 10, 500), ('S001', '125', '名片', 250, 2, 500), ('S002', '200', '傳單', 400, 2, 800)")
    End Sub

    <Fact>
    Public Sub Start_ReadsSettingsAndCompany_AndRejectsABadLine()
        ' Both code 099 and the line "abc" produce only the parameter error box.
        Assert.Equal({"MsgBox 參數錯誤。"}, Shown.Start("1,範例印刷,admin,099,PwsRepor,0"))
        Assert.Equal({"MsgBox 參數錯誤。"}, Shown.Start("abc"))
    End Sub

    <Fact>
    Public Sub DeliveryNote_ShowsHeaderLinesTotalsAndCompanyAddress()
        Assert.Equal({"Report DeliveryReport2",
                      "Text TextAddress1=台北市範例路1號 02-12345678",
                      "Text TextAddress2=台北市範例路1號 02-12345678",
                      "Row 銷貨單號=S001|公司名稱=範例印刷|送貨地址=台北市信義路1號|客戶=客戶甲股份有限公司|業務=李業務|統一編號=12345678|聯絡人=王先生|連絡電話=02-11112222|送貨日期=|合計=1500|稅額=75|總計=1575|條碼編碼=*001-123Z*|" &
                      "印件編號1=123|品名1=型錄|數量1=100|單價1=5|小計1=500|印件編號2=124|品名2=海報|數量2=50|單價2=10|小計2=500|印件編號3=125|品名3=名片|數量3=250|單價3=2|小計3=500|" &
                      "印件編號4=|品名4=|數量4=|單價4=|小計4=|印件編號5=|品名5=|數量5=|單價5=|小計5=|印件編號6=|品名6=|數量6=|單價6=|小計6=|印件編號7=|品名7=|數量7=|單價7=|小計7="},
                     Shown.Start("1,範例印刷,admin,011,PwsRepor,0,S001"))
    End Sub

    <Fact>
    Public Sub DeliveryNote_CustomPlace_TakesTheAddressOfTheFirstPrintItem()
        Dim note As String = Shown.Start("1,範例印刷,admin,011,PwsRepor,0,S002").Last()
        Assert.StartsWith("Row 銷貨單號=S002|公司名稱=範例印刷|送貨地址=新北市自訂路9號|客戶=客戶乙|業務=陳業務|統一編號=|聯絡人=|連絡電話=|", note)
    End Sub

    <Fact>
    Public Sub DeliveryNote_UnknownNumber_SaysSo()
        ' The unknown number S999 produces only the message that no such sales document exists.
        Assert.Equal({"MsgBox 無此銷貨單號"}, Shown.Start("1,範例印刷,admin,011,PwsRepor,0,S999"))
    End Sub

End Class
