' Shared settings and data helpers for a printing-business program, where SqlVerFlag picks the
' database for every query: when True, PwsSourceString is used as a SQL Server connection string,
' and when False it is the file path of a Jet (Access) database opened through OLE DB. Every query
' helper opens and disposes its own connection, so no connection state is kept between calls. Most
' helpers show errors in a message box and return an empty or fallback value rather than throw.
' The combo-box loaders clear the box first, then add each non-blank trimmed value of one result
' column. SqlVerFlag and PwsSourceString must be set before any query runs, and AppExeName before
' SetODBCConn; GetCompanyInfo then fills the company fields through GetLongSet.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Module PwsPrint
    Public CompanyName1 As String
    Public DeliveryNo As String
    Public AddressTel As String
    ''' <summary>
    ''' Written only by SetODBCConn, as a registry-built connection string or folder path; the query
    ''' helpers in this module read PwsSourceString instead.
    ''' </summary>
    Public DataSourceString As String = ""
    ''' <summary>
    ''' Read by every query helper: a full connection string when SqlVerFlag is True, or a database
    ''' file path handed to the Jet provider when it is False.
    ''' </summary>
    Public PwsSourceString As String = ""
    ''' <summary>
    ''' Chooses between the SqlClient branch and the Jet OLE DB branch in every helper and in
    ''' SetODBCConn.
    ''' </summary>
    Public SqlVerFlag As Boolean = False
    Public CompanyNameE As String
    Public CompanyAddres As String
    Public CompanyTel As String
    Public CompanyFax As String
    Public CompanyPersonInCharge As String
    Public CompanyNo As String

    Public UserName As String
    Public AppExeName As String
    Public LanguageID As String
    Public DatStr As String

    ''' <summary>
    ''' Day 0 of the following month rolls back to the last day of D's month, so any day in April
    ''' gives 30 April. For December, month 13 rolls into January of the next year, and day 0 of
    ''' that gives 31 December.
    ''' </summary>
    Public Function EndOfMonth(ByVal D As Object)
        Dim Y As Object
        Y = DateSerial(Year(CDate(D)), Month(CDate(D)) + 1, 0)
        Return Y

    End Function

    Public Sub GetCompanyInfo()

        ' Every value comes from the 備用 column (LorS = 1). The default applies only when no
        ' settings row matches; a failed query makes GetLongSet return "", not the default.
        CompanyNameE = GetLongSet("CompanyNameE", "Sample Printing Ltd.", 1)
        CompanyAddres = GetLongSet("CompanyAddres", "台北市範例路1號", 1)
        CompanyTel = GetLongSet("CompanyTel", "02-12345678", 1)
        CompanyFax = GetLongSet("CompanyFax", "02-87654321", 1)
        CompanyPersonInCharge = GetLongSet("CompanyMan", "", 1)
        CompanyNo = GetLongSet("CompanyNo", "12345678", 1)
        ' Built after both parts are loaded, so it reflects this call's values, separated by one
        ' space.
        AddressTel = CompanyAddres & " " & CompanyTel
    End Sub

    ''' <summary>
    ''' DBNull gives "", other values are converted to String and trimmed, and any conversion
    ''' failure also gives "", so callers can test the result against "" for every kind of missing
    ''' value.
    ''' </summary>
    Public Function NoNull(ByVal CSTRS As Object) As String
        Try
            If IsDBNull(CSTRS) Then Return ""
            Return Trim(CSTRS)
        Catch ex As System.Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Reads only the first row. LorS = 0 returns the 值 column, and any other value returns 備用. A
    ''' DBNull cell becomes "" through ToString, while no row at all returns Fdef.
    ''' </summary>
    Private Function ReadLongSet(ByVal LorS As Integer, ByVal dr As Object, ByVal Fdef As String) As String
        If dr.Read Then
            Select Case LorS
                Case 0
                    Return dr("值").ToString()
                Case Else
                    Return dr("備用").ToString()
            End Select
        Else
            Return Fdef
        End If
    End Function

    ''' <summary>
    ''' Looks up the 系統選項設定 row whose 名稱 equals fname and hands its reader to ReadLongSet. On any
    ''' exception the message is shown and "" is returned, so an error cannot be told apart from an
    ''' empty stored value.
    ''' </summary>
    Public Function GetLongSet(ByVal fname As String, ByVal Fdef As String, ByVal LorS As Integer) As String
        Dim SQ As String
        SQ = "SELECT TOP 1 系統選項設定.* FROM 系統選項設定  WHERE 名稱=@fname"
        Try
            If SqlVerFlag Then
                Using CON1 As SqlConnection = New SqlConnection(PwsSourceString)
                    CON1.Open()
                    Dim Cmd As SqlCommand = New SqlCommand(SQ, CON1)
                    Cmd.Parameters.AddWithValue("@fname", fname)
                    Cmd.ExecuteNonQuery()
                    Dim dr As SqlDataReader = Cmd.ExecuteReader
                    Return ReadLongSet(LorS, dr, Fdef)
                End Using
            Else
                ' In the Jet branch PwsSourceString is a file path, so the builder wraps it with
                ' the provider name to form the connection string.
                Dim scb As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
                scb.Provider = "Microsoft.Jet.OLEDB.4.0"
                scb.DataSource = PwsSourceString
                Using CON1 As OleDbConnection = New OleDbConnection(scb.ConnectionString)
                    CON1.Open()
                    Dim Cmd As OleDbCommand = New OleDbCommand(SQ, CON1)
                    ' Jet binds parameters by position, not by name; this works because the query
                    ' has only one parameter.
                    Cmd.Parameters.AddWithValue("@fname", fname)
                    Dim dr As OleDbDataReader = Cmd.ExecuteReader
                    Return ReadLongSet(LorS, dr, Fdef)
                End Using

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        End Try
    End Function
    Public Sub SetODBCConn()
        Dim SourceName, uid0, pwd0 As String

        ' This is the registry area where VB's SaveSetting stores values (section and key under
        ' the program name), so it depends on AppExeName being set before the call.
        Dim SubKey As String = "HKEY_CURRENT_USER\Software\VB and VBA Program Settings\" & AppExeName & "\"

        Try
            If SqlVerFlag Then
                SourceName = My.Computer.Registry.GetValue(SubKey + "ODBCconnectSet", "ODBCconnstring", "")

                ' The DSN value becomes the Data Source of the connection string; missing user id
                ' and password values fall back to the literal defaults on the next two lines.
                SourceName = My.Computer.Registry.GetValue(SubKey + "ODBCconnectSet", "DSN", "")
                uid0 = My.Computer.Registry.GetValue(SubKey + "ODBCconnectSet", "UID", "UID")
                pwd0 = My.Computer.Registry.GetValue(SubKey + "ODBCconnectSet", "PWD", "PWD")
                ' Only DataSourceString is assigned; PwsSourceString, which the queries use, is
                ' left unchanged.
                DataSourceString = "Data Source=" & SourceName & "; User id =" & uid0 & ";Password=" & pwd0 & ";"

            Else
                ' For Jet the stored PrintWorkPath is used, or else the program's folder
                ' normalized by CheckPath so that it ends in a backslash.
                DataSourceString = My.Computer.Registry.GetValue(SubKey + "SystemSeting", "PrintWorkPath", CheckPath(My.Application.Info.DirectoryPath))
            End If


        Catch ex As Exception
            MsgBox(Err.Description)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the box with supplier names (EL112) for a work category. "" or "all" lists every EL11
    ''' row, while a known category is widened to its traditional and simplified spellings, and some
    ''' categories also match through a flag column.
    ''' </summary>
    Public Sub LoadFactoryNameToComboxa(ByVal Combox As ComboBox, Optional ByVal FactoryName As String = "")
        Dim SQ As String
        Dim WHEStr As String
        Dim TestStr As String = ""
        Dim CheckStr As String = ""

        Combox.Items.Clear()

        ' This check is made before trimming, so an input of only spaces reaches the Select, trims
        ' to "" and falls to Case Else, which matches rows whose EL11 is exactly ''.
        If FactoryName = "all" Or FactoryName = "" Then
            SQ = "Select EL11.el111,el11.el112 From EL11 " & CheckStr & " Order by el112"
        Else
            Select Case Trim(FactoryName)
                Case "製稿", "制稿"
                    WHEStr = "(EL1.EL11 = '製稿' " & " or EL1.EL11 = '制稿') "

                Case "印前", "印前"
                    ' -1 is the value Access stores for a true Yes/No field. The flag
                    ' columns here therefore also pull in suppliers whose flag is set, whatever
                    ' their EL11 text.
                    WHEStr = "(EL1.EL11 = '印前' or EL1.EL11 = '設計' or EL1.EL11 = '製稿' or EL1.EL11 = '完稿' or EL1.EL11 = '攝影' or EL1.EL11 = '分色' or EL1.EL11 = '製版' or EL1.EL11 = '印前' or EL1.EL11 = '设计' or EL1.EL11 = '制稿' or EL1.EL11 = '完稿' or EL1.EL11 = '摄影' or EL1.EL11 = '分色' or EL1.EL11 = '制版' or EL11.BeforePrint=-1) "
                Case "製版", "制版"
                    WHEStr = "(EL1.EL11 = '製版' " & " or EL1.EL11 = '制版') "
                Case "印刷", "印刷"
                    WHEStr = "(EL1.EL11 = '印刷' " & " or EL1.EL11 = '印刷') "
                Case "上光", "上光"
                    WHEStr = "(EL1.EL11 = '上光' " & " or EL1.EL11 = '上光') "
                Case "裱紙", "對錶", "裱纸", "对表"
                    WHEStr = " (EL1.EL11 = '裱紙' or EL1.EL11 = '對裱' or EL1.EL11 = '裱纸' or EL1.EL11 = '对裱' or EL11.MountPaper=-1) "
                Case "裱工", "裱工"
                    WHEStr = " (EL1.EL11 = '裱工' or EL1.EL11 = '裱工' or EL11.MountPaper=-1) "
                Case "燙金", "烫金"
                    WHEStr = "(EL1.EL11 = '燙金' " & " or EL1.EL11 = '烫金') "
                Case "刀模", "刀模"
                    WHEStr = "(EL1.EL11 = '刀模' " & " or EL1.EL11 = '刀模') "
                Case "軋型", "軋盒", "轧型", "轧盒"
                    WHEStr = " (EL1.EL11 = '軋盒' or EL1.EL11 = '軋型' or EL1.EL11 = '轧盒' or EL1.EL11 = '轧型' or EL11.Cutting=-1) "
                Case "用紙", "紙行", "紙張", "紙廠", "用紙", "紙行", "紙張", "紙廠"
                    WHEStr = " (EL1.EL11 = '用紙' or EL1.EL11 = 'Paper' or EL1.EL11 = '紙張' or EL1.EL11 = '紙廠' or EL1.EL11 = '用纸' or EL1.EL11 = 'Paper' or EL1.EL11 = '纸张' or EL1.EL11 = '纸厂' or EL11.Paper=-1) "
                Case "糊盒", "貼糊", "糊盒", "贴糊"
                    WHEStr = " (EL1.EL11 = '軋盒' or EL1.EL11 = '軋型' or EL1.EL11 = '糊盒' or EL1.EL11 = '轧盒' or EL1.EL11 = '轧型' or EL1.EL11 = '糊盒' or EL11.Pest=-1) "

                Case "裝訂", "裝裁", "装订", "装裁"
                    WHEStr = " (EL1.EL11 = '裝訂' or EL1.EL11 = '裝裁' or  EL1.EL11 = '装订' or EL1.EL11 = '装裁' or EL11.binding=-1) "
                Case "其他", "其他"
                    WHEStr = "(EL1.EL11 = '其他' " & " or EL1.EL11 = '其他') "
                Case "貨運", "货运"
                    WHEStr = "(EL1.EL11 = '貨運' " & " or EL1.EL11 = '货运') "
                Case Else
                    ' Any other category is matched literally, with single quotes doubled for the
                    ' SQL literal: an input of A'B becomes el1.EL11 = 'A''B'.
                    WHEStr = "(el1.EL11 = '" & Replace(Trim(LTrim(FactoryName)), "'", "''") & "')"

            End Select

            ' WHEStr is wrapped in another pair of parentheses so that its OR terms cannot join
            ' with the join condition after And. With no Distinct, a supplier with several
            ' matching el1 rows appears once per row.
            SQ = "Select el1.*,EL11.* From el1,EL11 Where (" & WHEStr & ") " & TestStr & " And el1.EL10=EL11.EL110 Order by el112"
        End If

        Try
            If SqlVerFlag Then
                Using CON1 As SqlConnection = New SqlConnection(PwsSourceString)
                    CON1.Open()
                    Dim Cmd As SqlCommand = New SqlCommand(SQ, CON1)
                    Cmd.ExecuteNonQuery()
                    Dim dr As SqlDataReader = Cmd.ExecuteReader
                    Do While dr.Read
                        ' Null or blank names are skipped, and the stored text is trimmed because
                        ' it passes through NoNull.
                        If NoNull(dr("EL112")) <> "" Then Combox.Items.Add(NoNull(dr("EL112")))
                    Loop
                    CON1.Close()
                    dr = Nothing
                End Using
            Else
                Dim scb As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
                scb.Provider = "Microsoft.Jet.OLEDB.4.0"
                scb.DataSource = PwsSourceString
                Using CON1 As OleDbConnection = New OleDbConnection(scb.ConnectionString)
                    CON1.Open()
                    Dim Cmd As OleDbCommand = New OleDbCommand(SQ, CON1)
                    Dim dr As OleDbDataReader = Cmd.ExecuteReader
                    Do While dr.Read
                        If NoNull(dr("EL112")) <> "" Then Combox.Items.Add(NoNull(dr("EL112")))
                    Loop
                    CON1.Close()
                    dr = Nothing
                End Using
            End If
        Catch ex As Exception
            MsgBox(ex.Message())
        End Try
    End Sub
    ''' <summary>
    ''' Lists each distinct MaterielNo from the stock details table in ascending order.
    ''' </summary>
    Public Sub Get產品庫存品號清單(ByVal Combox As ComboBox, Optional ByVal FactoryName As String = "")
        Dim SQ As String

        Combox.Items.Clear()

        SQ = "Select Distinct D006_ProductStock_Details.MaterielNo From D006_ProductStock_Details Order By D006_ProductStock_Details.MaterielNo"

        Try
            If SqlVerFlag Then
                Using CON1 As SqlConnection = New SqlConnection(PwsSourceString)
                    CON1.Open()
                    Dim Cmd As SqlCommand = New SqlCommand(SQ, CON1)
                    Cmd.ExecuteNonQuery()
                    Dim dr As SqlDataReader = Cmd.ExecuteReader
                    Do While dr.Read
                        If NoNull(dr("MaterielNo")) <> "" Then Combox.Items.Add(NoNull(dr("MaterielNo")))
                    Loop
                    CON1.Close()
                    dr = Nothing
                End Using
            Else
                Dim scb As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
                scb.Provider = "Microsoft.Jet.OLEDB.4.0"
                scb.DataSource = PwsSourceString
                Using CON1 As OleDbConnection = New OleDbConnection(scb.ConnectionString)
                    CON1.Open()
                    Dim Cmd As OleDbCommand = New OleDbCommand(SQ, CON1)
                    Dim dr As OleDbDataReader = Cmd.ExecuteReader
                    Do While dr.Read
                        If NoNull(dr("MaterielNo")) <> "" Then Combox.Items.Add(NoNull(dr("MaterielNo")))
                    Loop
                    CON1.Close()
                    dr = Nothing
                End Using
            End If
        Catch ex As Exception
            MsgBox(ex.Message())
        End Try
    End Sub
    ''' <summary>
    ''' TabName and FieldName go straight into the SQL text, so they must be plain table and column
    ''' names. FieldName also reads the result column, so a qualified name like "T.F" fails at
    ''' dr(FieldName), because the column comes back as "F". Errors are shown.
    ''' </summary>
    Public Sub 載入單一欄位清單(ByVal Combox As ComboBox, ByVal TabName As String, ByVal FieldName As String)
        Dim SQ As String

        Combox.Items.Clear()
        SQ = "Select Distinct " & FieldName & " From " & TabName & " Order By " & FieldName
        Try
            If SqlVerFlag Then
                Using CON1 As SqlConnection = New SqlConnection(PwsSourceString)
                    CON1.Open()
                    Dim Cmd As SqlCommand = New SqlCommand(SQ, CON1)
                    Cmd.ExecuteNonQuery()
                    Dim dr As SqlDataReader = Cmd.ExecuteReader
                    Do While dr.Read
                        If NoNull(dr(FieldName)) <> "" Then Combox.Items.Add(NoNull(dr(FieldName)))
                    Loop
                    CON1.Close()
                    dr = Nothing
                End Using
            Else
                Dim scb As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
                scb.Provider = "Microsoft.Jet.OLEDB.4.0"
                scb.DataSource = PwsSourceString
                Using CON1 As OleDbConnection = New OleDbConnection(scb.ConnectionString)
                    CON1.Open()
                    Dim Cmd As OleDbCommand = New OleDbCommand(SQ, CON1)
                    Dim dr As OleDbDataReader = Cmd.ExecuteReader
                    Do While dr.Read
                        If NoNull(dr(FieldName)) <> "" Then Combox.Items.Add(NoNull(dr(FieldName)))
                    Loop
                    CON1.Close()
                    dr = Nothing
                End Using
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The SQL already excludes null and '' names; the NoNull test also drops names made only of
    ''' spaces, because they trim to "".
    ''' </summary>
    Public Sub LoadCustomNameToCombox(ByVal Combox As ComboBox)
        Dim SQ As String


        Combox.Items.Clear()


        SQ = "Select EL12.EL121 From EL12 where (el121 is not null and el121 <> '' ) Order By EL12.EL121"

        Try
            If SqlVerFlag Then
                Using CON1 As SqlConnection = New SqlConnection(PwsSourceString)
                    CON1.Open()
                    Dim Cmd As SqlCommand = New SqlCommand(SQ, CON1)
                    Cmd.ExecuteNonQuery()
                    Dim dr As SqlDataReader = Cmd.ExecuteReader
                    Do While dr.Read
                        If NoNull(dr("EL121")) <> "" Then Combox.Items.Add(NoNull(dr("EL121")))
                    Loop
                    CON1.Close()
                    dr = Nothing
                End Using
            Else
                Dim scb As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
                scb.Provider = "Microsoft.Jet.OLEDB.4.0"
                scb.DataSource = PwsSourceString
                Using CON1 As OleDbConnection = New OleDbConnection(scb.ConnectionString)
                    CON1.Open()
                    Dim Cmd As OleDbCommand = New OleDbCommand(SQ, CON1)
                    Dim dr As OleDbDataReader = Cmd.ExecuteReader
                    Do While dr.Read
                        If NoNull(dr("EL121")) <> "" Then Combox.Items.Add(NoNull(dr("EL121")))
                    Loop
                    CON1.Close()
                    dr = Nothing
                End Using
            End If
        Catch ex As Exception
            MsgBox(ex.Message())

        End Try
    End Sub

    ''' <summary>
    ''' The RegionInfo constructor throws for cultures that carry no region, such as a neutral
    ''' language culture; that case and any other failure give String.Empty.
    ''' </summary>
    Public Function GetNetCountryRegionName(ByVal ci As System.Globalization.CultureInfo) As String
        Try
            Dim ri As System.Globalization.RegionInfo = New System.Globalization.RegionInfo(ci.LCID)
            Return ri.EnglishName
        Catch
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Looks up a key in a .dat file of comma-delimited pairs read with Input. LO 0 uses the
    ''' program folder, LO 1 the system directory, and any other value keeps "C:\". For example, a
    ''' line "Key","Value" with A = "Key" returns "Value".
    ''' </summary>
    Public Function GetEnlyinf(ByRef A As String, ByRef fname As String, ByVal LO As Integer) As String
        Dim SubKey As String = "C:\"
        Dim str0, E0 As String

        GetEnlyinf = ""
        str0 = ""
        E0 = ""
        Select Case LO
            Case 0
                SubKey = CheckPath(My.Application.Info.DirectoryPath)
            Case 1
                SubKey = CheckPath(System.Environment.SystemDirectory)

        End Select

        Try


            ' File number 1 is fixed. A failure while opening or reading, including a missing
            ' file, is caught, and the function returns "".
            FileOpen(1, SubKey & fname & ".dat", OpenMode.Input)
            ' Each pass reads two fields, a key and then its value; the first exact match on the
            ' key ends the search, and if nothing matches the result stays "".
            Do Until EOF(1)
                Input(1, str0)

                Input(1, E0)

                If str0 = A Then
                    GetEnlyinf = Trim(E0)

                    Exit Do
                End If
            Loop
            FileClose(1)
        Catch ex As Exception
            FileClose(1)

        End Try

    End Function

    ''' <summary>
    ''' Returns EL1210 for the first EL12 row whose EL121 equals Cusname. An empty name returns ""
    ''' without a query, and so do no match and any error (after the message is shown).
    ''' </summary>
    Public Function 取得業務名稱(ByVal Cusname As String) As String
        Dim SSQ As String, FoundIn As Boolean

        If Cusname = "" Then Return ""
        Try
            SSQ = "Select EL12.EL121,EL12.EL1210 From EL12 Where (EL12.EL121 = @Cusname ) " + "Order By EL12.EL121 "
            If SqlVerFlag Then
                Using CON1 As SqlConnection = New SqlConnection(PwsSourceString)
                    CON1.Open()
                    Dim Cmd As SqlCommand = New SqlCommand(SSQ, CON1)
                    Cmd.Parameters.AddWithValue("@Cusname", Cusname)
                    Cmd.ExecuteNonQuery()
                    Dim dr As SqlDataReader = Cmd.ExecuteReader
                    FoundIn = dr.Read
                    If FoundIn Then
                        Return NoNull(dr("el1210"))
                    Else
                        Return ""
                    End If
                End Using
            Else
                Dim scb As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
                scb.Provider = "Microsoft.Jet.OLEDB.4.0"
                scb.DataSource = PwsSourceString
                Using CON1 As OleDbConnection = New OleDbConnection(scb.ConnectionString)
                    CON1.Open()
                    Dim Cmd As OleDbCommand = New OleDbCommand(SSQ, CON1)
                    Cmd.Parameters.AddWithValue("@Cusname", Cusname)
                    Dim dr As OleDbDataReader = Cmd.ExecuteReader
                    FoundIn = dr.Read
                    If FoundIn Then
                        Return NoNull(dr("el1210"))
                    Else
                        Return ""
                    End If
                End Using
            End If


        Catch ex As Exception
            MsgBox(ex.Message())
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Fills the box with distinct EL17A2 names, keeping only rows whose el17a13 is null or ''.
    ''' FactoryName limits them to one department by a prefix match on EL171 or on 跨部門. This method
    ''' has no Try, so database errors reach the caller.
    ''' </summary>
    Public Sub LoadworkNameToCombox(ByVal Combox As ComboBox, Optional ByVal FactoryName As String = "")
        Dim NewStr As String
        Dim SSQ As String

        Combox.Items.Clear()

        If FactoryName = "" Then
            NewStr = ""
        Else
            Select Case FactoryName
                ' The printing and works departments share one filter: "印務部" also lists people
                ' whose department or cross-department entry starts with 工務.
                Case "印務", "印務部", "工務", "工務部"
                    NewStr = " And ((EL171 LIKE '印務%' OR EL171 LIKE '工務%') OR " + " (跨部門 LIKE '印務%' OR 跨部門 LIKE '工務%'))"

                Case "業務", "業務部"
                    NewStr = " And (EL171 LIKE '業務%' OR 跨部門 LIKE '業務%') "
                Case Else
                    ' Other names match as prefixes with quotes doubled, so "財務" gives EL171 LIKE
                    ' '財務%'. Any % or _ typed in the name also acts as a wildcard.
                    NewStr = " And (EL171 LIKE '" & Replace(Trim(FactoryName), "'", "''") & "%' OR 跨部門 LIKE '" & Replace(Trim(FactoryName), "'", "''") & "%')"

            End Select
        End If

        SSQ = "Select DISTINCT EL17A2 From EL17,EL17A Where (el17a13 is null or el17a13 = '' )" + NewStr + " And (EL170= EL17A0)"

        If SqlVerFlag Then
            Using CON1 As SqlConnection = New SqlConnection(PwsSourceString)
                CON1.Open()
                Dim Cmd As SqlCommand = New SqlCommand(SSQ, CON1)
                Cmd.ExecuteNonQuery()
                Dim dr As SqlDataReader = Cmd.ExecuteReader
                Do While dr.Read

                    If NoNull(dr("EL17A2")) <> "" Then Combox.Items.Add(NoNull(dr("EL17A2")))
                Loop
                CON1.Close()
                dr = Nothing
            End Using
        Else
            Dim scb As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
            scb.Provider = "Microsoft.Jet.OLEDB.4.0"
            scb.DataSource = PwsSourceString
            Using CON1 As OleDbConnection = New OleDbConnection(scb.ConnectionString)
                CON1.Open()
                Dim Cmd As OleDbCommand = New OleDbCommand(SSQ, CON1)
                Dim dr As OleDbDataReader = Cmd.ExecuteReader
                Do While dr.Read
                    If NoNull(dr("EL17A2")) <> "" Then Combox.Items.Add(NoNull(dr("EL17A2")))
                Loop
                CON1.Close()
                dr = Nothing
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Normalizes a folder path so that it always ends in "\". Blank input returns "". For example
    ''' "\srv\share" becomes "\\srv\share\", "D:\\Data" becomes "D:\Data\", and "A:\x" shows the
    ''' message but still returns "A:\x\".
    ''' </summary>
    Public Function CheckPath(ByVal Ft As String) As String

        If Trim(Ft) = "" Then Return ""
        If (Left(Ft, 1) = "\") Then
            ' A single leading backslash is made into a "\\" network prefix; a path that already
            ' starts with "\\" keeps it and is not collapsed.
            If Left(Ft, 2) <> "\\" Then Ft = "\" & Ft

        ElseIf (UCase(Left(Ft, 1)) < "C") Or (UCase(Left(Ft, 1)) > "Z") Then
            MsgBox("路徑錯誤: " + Ft)
        Else
            ' Collapses doubled backslashes in drive paths. This branch is skipped for network
            ' paths, where the leading "\\" must stay.
            Ft = Replace(Ft, "\\", "\")
        End If

        If Right(Ft, 1) <> "\" Then Ft = Ft + "\"

        CheckPath = Ft

    End Function

    ''' <summary>
    ''' If Ds already holds a table named TabName, Fill adds rows to it rather than replacing it.
    ''' The 120-second timeout allows long report queries. Exceptions reach the caller. Params, when
    ''' given, are the query's parameters in the order that they stand in St.
    ''' </summary>
    Public Function GetDataTable(ByVal St As String, ByVal Ds As DataSet, ByVal TabName As String, Optional ByVal Params As Dictionary(Of String, Object) = Nothing) As DataTable

        If SqlVerFlag Then

            Using Con As New SqlConnection(PwsSourceString)
                Con.Open()

                Dim DAP1 As New SqlDataAdapter(St, Con)
                ' If() turns a Nothing Params into an empty dictionary so that the loop can always
                ' run. SqlClient binds by name, so here each key must match an @name used in St.
                For Each P As KeyValuePair(Of String, Object) In If(Params, New Dictionary(Of String, Object))
                    DAP1.SelectCommand.Parameters.AddWithValue(P.Key, P.Value)
                Next

                DAP1.SelectCommand.CommandTimeout = 120
                DAP1.Fill(Ds, TabName)
                DAP1.Dispose()
                ' The returned table belongs to Ds and stays usable after the connection is
                ' disposed.
                Return Ds.Tables(TabName)

            End Using

        Else
            Dim scb As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
            scb.Provider = "Microsoft.Jet.OLEDB.4.0"
            scb.DataSource = PwsSourceString
            Using Con As OleDbConnection = New OleDbConnection(scb.ConnectionString)
                Con.Open()
                Dim DAP1 As New OleDbDataAdapter(St, Con)
                ' OLE DB ignores the keys and binds by position, so the dictionary's order must
                ' follow the placeholders in St.
                For Each P As KeyValuePair(Of String, Object) In If(Params, New Dictionary(Of String, Object))
                    DAP1.SelectCommand.Parameters.AddWithValue(P.Key, P.Value)
                Next
                DAP1.SelectCommand.CommandTimeout = 120
                DAP1.Fill(Ds, TabName)
                DAP1.Dispose()
                Return Ds.Tables(TabName)
            End Using
        End If

    End Function

    ''' <summary>
    ''' The result is True only when a non-blank 客戶全銜 is found. Otherwise the title falls back to Ft
    ''' and the tax number to "". The message appears only when no customer row exists, not when the
    ''' title is blank.
    ''' </summary>
    Private Function Get_客戶全銜取得資料(ByVal Ft As String, ByRef T客戶全銜 As String, ByRef T客戶統編 As String, ByVal dr As Object) As Boolean
        If dr.Read() Then
            T客戶全銜 = NoNull(dr("客戶全銜"))
            T客戶統編 = NoNull(dr("統一編號"))
            If T客戶全銜 <> "" Then
                Return True
            Else
                T客戶全銜 = Ft
                T客戶統編 = ""
                Return False
            End If
        Else
            T客戶全銜 = Ft
            T客戶統編 = ""
            MsgBox("無客戶資料")
            Return False
        End If
    End Function
    ''' <summary>
    ''' Finds the customer by EL121; el127 is aliased to 統一編號 so that the shared reader helper can
    ''' read it by that name. If an exception occurs, the message is shown, the ByRef outputs keep
    ''' the values the caller passed in, and the function returns False.
    ''' </summary>
    Public Function Get_客戶全銜(ByVal Ft As String, ByRef T客戶全銜 As String, ByRef T客戶統編 As String) As Boolean
        Dim SQ As String
        SQ = "Select 客戶全銜,el127 as 統一編號 From EL12 Where (EL12.EL121 = @Ft )"

        Try
            If SqlVerFlag Then
                Using Con As SqlConnection = New SqlConnection(PwsSourceString)
                    Con.Open()
                    Dim Cmd As SqlCommand = New SqlCommand(SQ, Con)
                    Cmd.Parameters.AddWithValue("@Ft", Ft)
                    Cmd.ExecuteNonQuery()
                    Dim dr As SqlDataReader = Cmd.ExecuteReader
                    Return Get_客戶全銜取得資料(Ft, T客戶全銜, T客戶統編, dr)
                End Using
            Else
                Dim scb As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
                scb.Provider = "Microsoft.Jet.OLEDB.4.0"
                scb.DataSource = PwsSourceString
                Using Con As OleDbConnection = New OleDbConnection(scb.ConnectionString)
                    Con.Open()
                    Dim Cmd As OleDbCommand = New OleDbCommand(SQ, Con)
                    Cmd.Parameters.AddWithValue("@Ft", Ft)
                    Dim dr As OleDbDataReader = Cmd.ExecuteReader
                    Return Get_客戶全銜取得資料(Ft, T客戶全銜, T客戶統編, dr)
                End Using
            End If
        Catch ex As Exception
            MsgBox(ex.Message())
        End Try
    End Function

    ''' <summary>
    ''' Finds the contact, phone and address of a named delivery point of a named customer through
    ''' the EL12–EL12B join. If no row matches, or on error, the ByRef outputs keep the values the
    ''' caller passed in, so callers should preset them.
    ''' </summary>
    Public Function Get_取得送貨地址(ByVal CustomName As String, ByVal DeliveryName As String, ByRef T聯絡人 As String, ByRef T連絡電話 As String, ByRef T送貨地址 As String) As Boolean
        Dim SSQ As String

        Try

            SSQ = "Select top 1 el12b2,el12b3,el12b5 From EL12,EL12B Where (EL12B.送貨名稱 = @DeliveryName ) And (EL12.EL121 = @CustomName ) And" & " EL12.EL120=EL12B.EL12B0"

            If SqlVerFlag Then
                Using CON1 As SqlConnection = New SqlConnection(PwsSourceString)
                    CON1.Open()
                    Dim Cmd As SqlCommand = New SqlCommand(SSQ, CON1)
                    ' The parameters are added in the order the placeholders appear in SSQ; this
                    ' order matters in the Jet branch, which binds by position.
                    Cmd.Parameters.AddWithValue("@DeliveryName", DeliveryName)
                    Cmd.Parameters.AddWithValue("@CustomName", CustomName)
                    Cmd.ExecuteNonQuery()
                    Dim dr As SqlDataReader = Cmd.ExecuteReader
                    Do While dr.Read
                        T聯絡人 = NoNull(dr("el12b2"))
                        T連絡電話 = NoNull(dr("el12b3"))
                        T送貨地址 = NoNull(dr("el12b5"))
                    Loop
                    CON1.Close()
                    dr = Nothing
                End Using
            Else
                Dim scb As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
                scb.Provider = "Microsoft.Jet.OLEDB.4.0"
                scb.DataSource = PwsSourceString
                Using CON1 As OleDbConnection = New OleDbConnection(scb.ConnectionString)
                    CON1.Open()
                    Dim Cmd As OleDbCommand = New OleDbCommand(SSQ, CON1)
                    Cmd.Parameters.AddWithValue("@DeliveryName", DeliveryName)
                    Cmd.Parameters.AddWithValue("@CustomName", CustomName)
                    Dim dr As OleDbDataReader = Cmd.ExecuteReader
                    Do While dr.Read
                        T聯絡人 = NoNull(dr("el12b2"))
                        T連絡電話 = NoNull(dr("el12b3"))
                        T送貨地址 = NoNull(dr("el12b5"))
                    Loop
                    CON1.Close()
                    dr = Nothing
                End Using
            End If

        Catch ex As Exception
            MsgBox(ex.Message())
        End Try

    End Function

    ''' <summary>
    ''' ft is a Long, so only digits are concatenated into the SQL. The result is the 自訂送貨 text of
    ''' the pellenor_1 row whose a0 equals ft, or "" when no row matches or an error is shown.
    ''' </summary>
    Public Function Get_取得自訂送貨地址(ByVal ft As Long) As String
        Dim SSQ As String

        Try

            SSQ = "Select top 1自訂送貨  From pellenor_1 Where pellenor_1.a0 =" & ft
            Dim TStr As String = ""
            If SqlVerFlag Then
                Using CON1 As SqlConnection = New SqlConnection(PwsSourceString)
                    CON1.Open()
                    Dim Cmd As SqlCommand = New SqlCommand(SSQ, CON1)
                    Cmd.ExecuteNonQuery()
                    Dim dr As SqlDataReader = Cmd.ExecuteReader
                    Do While dr.Read
                        TStr = NoNull(dr("自訂送貨"))
                    Loop
                    Get_取得自訂送貨地址 = TStr
                End Using
            Else
                Dim scb As OleDbConnectionStringBuilder = New OleDbConnectionStringBuilder
                scb.Provider = "Microsoft.Jet.OLEDB.4.0"
                scb.DataSource = PwsSourceString
                Using CON1 As OleDbConnection = New OleDbConnection(scb.ConnectionString)
                    CON1.Open()
                    Dim Cmd As OleDbCommand = New OleDbCommand(SSQ, CON1)
                    Dim dr As OleDbDataReader = Cmd.ExecuteReader
                    Do While dr.Read
                        TStr = NoNull(dr("自訂送貨"))
                    Loop
                    Get_取得自訂送貨地址 = TStr
                End Using
            End If

        Catch ex As Exception
            MsgBox(ex.Message())
            Get_取得自訂送貨地址 = ""
        End Try

    End Function

End Module
