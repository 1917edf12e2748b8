Imports System.Data.SqlClient
Imports System.Data
Imports System.Data.OleDb


Partial Public Class F005_產品庫存報表查詢

    ''' <summary>
    ''' Only checks that both untrimmed date boxes are filled. No query runs, and this Sub has no
    ''' Handles clause.
    ''' </summary>
    Private Sub F005_FileSortButton_Click(sender As Object, e As EventArgs)
        Dim 查詢起日, 查詢迄日 As String

        查詢起日 = F005_查詢起日Text.Text.Trim
        查詢迄日 = F005_查詢迄日Text.Text.Trim
        ' The check reads the raw Text rather than the trimmed copies, so a box holding only
        ' spaces passes it, and nothing is done after it in either case.
        If F005_查詢起日Text.Text = "" Or F005_查詢迄日Text.Text = "" Then
            MsgBox("請輸入查詢日期")
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' The two year-month boxes are passed on trimmed but unchecked, so an empty or non-numeric
    ''' value only fails later, inside the query or a CInt call, and is then reported by that
    ''' method's Catch.
    ''' </summary>
    Private Sub 產出印件數量分類統計表ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 產出印件數量分類統計表ToolStripMenuItem.Click
        Dim 查詢起月, 查詢迄月 As String

        查詢起月 = F005_查詢起年月Text.Text.Trim
        查詢迄月 = F005_查詢迄年月Text.Text.Trim

        產出印件數量分類統計表(查詢起月, 查詢迄月)
    End Sub

    ''' <summary>
    ''' Adds one row per query row: a month and category with its quantity.
    ''' </summary>
    Private Sub 產出印件數量分類統計表(ByVal 查詢起月 As String, ByVal 查詢迄月 As String)
        Dim sqlstr As String
        ' The table holds one row for each joined query row. Two rows of the same month and
        ' category stay separate and are not summed.
        Dim DataTable1 As New DataTable("產出印件數量分類統計")
        Dim Column1 As DataColumn

        ' 年月 may not be null. 單據年月 comes from the joined table, so a row with a null month fails
        ' on Rows.Add and ends in the Catch.
        Column1 = DataTable1.Columns.Add("年月", Type.GetType("System.String"))
        Column1.AllowDBNull = False
        DataTable1.Columns.Add("印件名稱", Type.GetType("System.String"))
        DataTable1.Columns.Add("數量", Type.GetType("System.Double"))


        ' The INNER JOIN keeps only rows whose 摘要 matches a name in 印件名稱分類. Rows sort by month,
        ' then category 順序, then name.
        sqlstr = "SELECT  * " _
            & "FROM  印件名稱分類 INNER JOIN 其他管理明細進貨  ON 印件名稱分類.印件分類名稱 = 其他管理明細進貨.摘要 " _
            & "WHERE 其他管理明細進貨.單據年月 BETWEEN @StartMonth AND @EndMonth" & _
            " ORDER BY 其他管理明細進貨.單據年月,印件名稱分類.順序,印件名稱分類.印件分類名稱 "


        Try
            If SqlVerFlag Then
                Using Sqlcon As New SqlConnection(PwsSourceString)
                    Sqlcon.Open()
                    Dim sqlcom As New SqlCommand(sqlstr, Sqlcon)
                    ' The BETWEEN is inclusive at both ends. Both bounds are the user's strings,
                    ' compared with 單據年月 as the provider converts them.
                    sqlcom.Parameters.AddWithValue("@StartMonth", 查詢起月)
                    sqlcom.Parameters.AddWithValue("@EndMonth", 查詢迄月)
                    ' ExecuteNonQuery runs the SELECT once and its rows are dropped. The rows read
                    ' below come from the second run, by ExecuteReader.
                    sqlcom.ExecuteNonQuery()
                    Dim F001ds As SqlDataReader = sqlcom.ExecuteReader()

                    While F001ds.Read()
                        Dim dr As DataRow
                        dr = DataTable1.NewRow()
                        dr.Item("年月") = F001ds.Item("單據年月")
                        ' 印件名稱 takes 印件分類名稱 from the category table, which the join makes equal to
                        ' the detail's 摘要.
                        dr.Item("印件名稱") = F001ds.Item("印件分類名稱")
                        dr.Item("數量") = F001ds.Item("數量")
                        DataTable1.Rows.Add(dr)
                    End While

                    Sqlcon.Close()
                    Sqlcon.Dispose()
                End Using
            Else
                Dim DBcn As New OleDb.OleDbConnectionStringBuilder
                DBcn.Provider = "Microsoft.Jet.OLEDB.4.0"
                DBcn.DataSource = PwsSourceString
                Using Sqlcon As OleDb.OleDbConnection = New OleDb.OleDbConnection(DBcn.ConnectionString)
                    Sqlcon.Open()
                    Dim sqlcom As New OleDb.OleDbCommand(sqlstr, Sqlcon)
                    ' The Access branch binds the same two values in the same order as the SQL
                    ' Server branch.
                    sqlcom.Parameters.AddWithValue("@StartMonth", 查詢起月)
                    sqlcom.Parameters.AddWithValue("@EndMonth", 查詢迄月)
                    sqlcom.ExecuteNonQuery()
                    Dim F001ds As OleDb.OleDbDataReader = sqlcom.ExecuteReader()

                    While F001ds.Read()
                        Dim dr As DataRow
                        dr = DataTable1.NewRow()
                        dr.Item("年月") = F001ds.Item("單據年月")
                        dr.Item("印件名稱") = F001ds.Item("印件分類名稱")
                        dr.Item("數量") = F001ds.Item("數量")
                        DataTable1.Rows.Add(dr)
                    End While
                    Sqlcon.Close()
                    Sqlcon.Dispose()
                End Using
            End If

            ' The report form receives the table even when no row matched, so an empty range still
            ' opens the report.
            Frm_F005_產出印件數量分類統計表.ShowParamter(DataTable1, 查詢起月, 查詢迄月)

        Catch ex As System.Exception
            MsgBox(ex.Message & "/載入資料。")
        End Try
    End Sub

    Private Sub 印件名稱年度彙總表ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 印件名稱年度彙總表ToolStripMenuItem.Click

        Dim 查詢起月, 查詢迄月 As String

        查詢起月 = F005_查詢起年月Text.Text.Trim
        查詢迄月 = F005_查詢迄年月Text.Text.Trim

        產出印件名稱年度彙總表(查詢起月, 查詢迄月)
    End Sub
    ''' <summary>
    ''' Builds a single row: 年度 plus 印件種類 pairs of name and quantity columns. Slot numbers come from
    ''' Get_Print_Order.
    ''' </summary>
    Private Sub 產出印件名稱年度彙總表(ByVal 查詢起月 As String, ByVal 查詢迄月 As String)
        Dim sqlstr As String
        ' 印件項次 is first the column-building loop counter and later the slot number for each row
        ' read.
        Dim 印件項次 As Int16 = 0
        Dim DataTable1 As New DataTable("產出印件年度彙總表")
        Dim Column1 As DataColumn

        Column1 = DataTable1.Columns.Add("年度", Type.GetType("System.String"))
        Column1.AllowDBNull = False
        ' 年度 is unique as well as non-null, although only one row is ever added to this table.
        Column1.Unique = True

        ' 印件種類 fixes the column count. Get_Print_Order must return 1 to 印件種類, or the column lookup
        ' fails.
        For 印件項次 = 1 To 印件種類

            ' The For bound calls 印件種類 once, before the loop starts. That call also refills
            ' 印件分類順序, which Get_Print_Order reads later, so the columns and the slot lookup rest
            ' on the same list. Example: three categories give 印件名稱1 to 印件名稱3 and 數量1 to 數量3,
            ' seven columns with 年度.
            DataTable1.Columns.Add("印件名稱" & 印件項次, Type.GetType("System.String"))
            ' DefaultValue 0 means every 數量 column of a new row starts at 0, not DBNull. So the
            ' first CDbl of a slot's old value gives 0 instead of failing. Example: rows of 5 and
            ' 7 in one slot give 0+5=5, then 5+7=12.
            DataTable1.Columns.Add("數量" & 印件項次, Type.GetType("System.Double")).DefaultValue = 0

        Next


        Try
            If SqlVerFlag Then
                Using Sqlcon As New SqlConnection(PwsSourceString)
                    Sqlcon.Open()

                    ' The table is empty at this point, so dr_count becomes 0 and every write
                    ' below targets that single row.
                    Dim dr_count As Integer
                    Dim 動態日期起, 動態日期迄, temp起, temp迄 As String
                    Dim 寫入年度起年 As Integer
                    Dim 寫入年度迄年 As Integer
                    Dim 寫入年度 As Integer
                    Dim 寫入年度起 As Integer
                    Dim 寫入年度迄 As Integer
                    Dim ReadString As String

                    ' Both strings must convert with CInt. An empty box throws
                    ' InvalidCastException here, which the Catch turns into the load message.
                    temp起 = 查詢起月
                    temp迄 = 查詢迄月
                    動態日期起 = "" : 動態日期迄 = ""
                    寫入年度 = 0
                    寫入年度起年 = CInt(temp起) \ 100
                    寫入年度迄年 = CInt(temp迄) \ 100

                    ' Every branch adds 1911. Example: start "10203" gives 10203 \ 100 = 102, then
                    ' 102 + 1911 = "2013".
                    Select Case 寫入年度起年
                        Case 99
                            動態日期起 = CInt(寫入年度起年) + 1911
                        Case 100
                            動態日期起 = CInt(寫入年度起年) + 1911
                        Case 101
                            動態日期起 = CInt(寫入年度起年) + 1911
                        Case Else
                            動態日期起 = CInt(寫入年度起年) + 1911
                    End Select

                    ' 動態日期迄 is a String, so the Integer sum is stored as its digits. Example: end
                    ' "10302" gives 103, then "2014".
                    Select Case 寫入年度迄年
                        Case 99
                            動態日期迄 = CInt(寫入年度迄年) + 1911
                        Case 100
                            動態日期迄 = CInt(寫入年度迄年) + 1911
                        Case 101
                            動態日期迄 = CInt(寫入年度迄年) + 1911
                        Case Else
                            動態日期迄 = CInt(寫入年度迄年) + 1911
                    End Select

                    ' The name fields belong to the form and outlive a call, so they are cleared
                    ' before this run adds names.
                    All_DataAry2Reset()
                    dr_count = DataTable1.Rows.Count
                    ' Rows.Add with one value fills only the first column, 年度. The 印件名稱 columns
                    ' stay DBNull until a row of their category is read.
                    DataTable1.Rows.Add(動態日期起)
                    ' 動態日期起 already holds the year queried, 1911 added. Example: "10203" gives 2013.
                    DataTable1.Rows(dr_count).Item("年度") = 動態日期起


                    ' The same-year path applies when both inputs share the same leading year
                    ' part.
                    If 動態日期迄 = 動態日期起 Then

                        ' 順序 numbers the names read from 1. 寫入迄月 keeps only the last two digits:
                        ' "10206" Mod 100 = 6, which Format makes "06".
                        Dim 寫入迄月, 順序 As Integer

                        順序 = 1
                        寫入迄月 = CInt(temp迄) Mod 100
                        ' The range runs from the start month to the end month typed, in the year
                        ' queried. Example: "10203" to "10206" gives '201303' to '201306', compared
                        ' as strings.
                        sqlstr = "SELECT  * " _
                                & "FROM  印件名稱分類 INNER JOIN 其他管理明細進貨  ON 印件名稱分類.印件分類名稱 = 其他管理明細進貨.摘要 " _
                                & "WHERE 其他管理明細進貨.單據年月 BETWEEN '" & 動態日期起 & Format(CInt(temp起) Mod 100, "00") & "' AND '" & 動態日期起 & Format(寫入迄月, "00") & "'  " _
                                & " ORDER BY 其他管理明細進貨.單據年月,印件名稱分類.順序,印件名稱分類.印件分類名稱 "

                        ' This query is built from literal text, not parameters. The month strings
                        ' come from CInt and Format, so only digits reach it.
                        Dim sqlcom As New SqlCommand(sqlstr, Sqlcon)
                        sqlcom.ExecuteNonQuery()
                        Dim F001ds As SqlDataReader = sqlcom.ExecuteReader()

                        ' Rows arrive sorted by month, then category order, then name. All months
                        ' fall into the one 年度 row, so a slot's sum covers the whole range.
                        While F001ds.Read()

                            ' Get_Print_Order maps the category name to its column slot.
                            ReadString = F001ds.Item("摘要")
                            印件項次 = Get_Print_Order(ReadString)
                            ' The name is written again for each row of its slot. The value is
                            ' always the same name, so the last write changes nothing.
                            DataTable1.Rows(dr_count).Item("印件名稱" & 印件項次) = F001ds.Item("摘要")
                            ' Each matching row adds its quantity onto the value already in that
                            ' slot.
                            DataTable1.Rows(dr_count).Item("數量" & 印件項次) = F001ds.Item("數量") + CDbl(DataTable1.Rows(dr_count).Item("數量" & 印件項次))
                            ' AA_Array receives names in read order starting at index 1 for the
                            ' helpers called after the loop.
                            AA_Array(順序) = ReadString
                            順序 = 順序 + 1
                        End While

                        ' The connection is closed before the helpers run, so they get no open
                        ' connection from here.
                        Sqlcon.Close()
                        Sqlcon.Dispose()
                        ' Distinct names move into All_DataAry2 in first-read order, and AA_Array
                        ' is emptied. Example: reads A, B, A fill AA_Array with 1:A, 2:B, 3:A, and
                        ' All_DataAry2 becomes A, B.
                        MergeAllDataAryAArray()
                        ' The merged names are then sorted by their slot from Get_Print_Order. A
                        ' name not in 印件分類順序 gets 0 and sorts first.
                        Resortlater()     '印件名稱排序
                        Fix_DataTable2()
                        ' The 年度 value of the row is passed to the recalculation.
                        ReCalcPrintsvalueLater(DataTable1.Rows(dr_count).Item(0))
                    Else


                        ' 寫入年度起 and 寫入年度迄 are 0, so there is one pass, and its range runs from
                        ' the start year-month to the end year-month. Example: "10211" to "10302"
                        ' gives '201311' to '201402'.
                        For 寫入年度 = 0 To 寫入年度迄 - 寫入年度起

                            ' Both months keep their own two digits. Because the range is a string
                            ' range, it spans the year boundary, e.g. '201311' through '201402'
                            ' includes '201312' and '201401'.
                            sqlstr = "SELECT  * " _
                                & "FROM  印件名稱分類 INNER JOIN 其他管理明細進貨  ON 印件名稱分類.印件分類名稱 = 其他管理明細進貨.摘要 " _
                                & "WHERE 其他管理明細進貨.單據年月 BETWEEN '" & CInt(動態日期起) & Format(CInt(temp起) Mod 100, "00") & "'  " _
                                 & "AND '" & CInt(動態日期迄) & Format(CInt(temp迄) Mod 100, "00") & "'  " _
                                & " ORDER BY 其他管理明細進貨.單據年月,印件名稱分類.順序,印件名稱分類.印件分類名稱 "

                            ' The command runs on the same open connection as in the same-year
                            ' path. The pass index does not enter the query.
                            Dim sqlcom As New SqlCommand(sqlstr, Sqlcon)
                            sqlcom.ExecuteNonQuery()
                            Dim F001ds As SqlDataReader = sqlcom.ExecuteReader()

                            While F001ds.Read()

                                ReadString = F001ds.Item("摘要")
                                印件項次 = Get_Print_Order(ReadString)
                                DataTable1.Rows(dr_count).Item("印件名稱" & 印件項次) = F001ds.Item("摘要")
                                DataTable1.Rows(dr_count).Item("數量" & 印件項次) = F001ds.Item("數量") + CDbl(DataTable1.Rows(dr_count).Item("數量" & 印件項次))
                                ' AA_Array(n + 1) is overwritten by each row of the same pass, so
                                ' only the last name read remains there.
                                AA_Array(寫入年度 + 1) = ReadString
                            End While

                            ' Merges after every pass, before the next query overwrites AA_Array.
                            MergeAllDataAryAArray()

                            Next

                            Resortlater()     '印件名稱排序
                            Fix_DataTable2()
                            ReCalcPrintsvalueLater(DataTable1.Rows(dr_count).Item(0))

                            ' In this path the connection stays open through the helper calls and
                            ' closes only after them, the reverse of the same-year path.
                            Sqlcon.Close()
                            Sqlcon.Dispose()

                    End If

                End Using

            Else
                '******ACCESS
                Dim DBcn As New OleDb.OleDbConnectionStringBuilder
                ' The Access path repeats the SQL Server steps with OleDb types and the same
                ' literal month ranges.
                DBcn.Provider = "Microsoft.Jet.OLEDB.4.0"
                ' The Access branch mirrors the SQL Server branch step for step, including the
                ' 1911 conversion and the single summary row.
                DBcn.DataSource = PwsSourceString

                Using Sqlcon As OleDb.OleDbConnection = New OleDb.OleDbConnection(DBcn.ConnectionString)
                    Sqlcon.Open()

                    Dim dr_count As Integer
                    Dim 動態日期起, 動態日期迄, temp起, temp迄 As String
                    Dim 寫入年度起年 As Integer
                    Dim 寫入年度迄年 As Integer
                    Dim 寫入年度 As Integer
                    Dim 寫入年度起 As Integer
                    Dim 寫入年度迄 As Integer
                    Dim ReadString As String

                    temp起 = 查詢起月
                    temp迄 = 查詢迄月
                    動態日期起 = "" : 動態日期迄 = ""
                    寫入年度 = 0
                    寫入年度起年 = CInt(temp起) \ 100
                    寫入年度迄年 = CInt(temp迄) \ 100

                    Select Case 寫入年度起年
                        Case 99
                            動態日期起 = CInt(寫入年度起年) + 1911
                        Case 100
                            動態日期起 = CInt(寫入年度起年) + 1911
                        Case 101
                            動態日期起 = CInt(寫入年度起年) + 1911
                        Case Else
                            動態日期起 = CInt(寫入年度起年) + 1911
                    End Select

                    Select Case 寫入年度迄年
                        Case 99
                            動態日期迄 = CInt(寫入年度迄年) + 1911
                        Case 100
                            動態日期迄 = CInt(寫入年度迄年) + 1911
                        Case 101
                            動態日期迄 = CInt(寫入年度迄年) + 1911
                        Case Else
                            動態日期迄 = CInt(寫入年度迄年) + 1911
                    End Select

                    ' The names from any earlier run are cleared here too, before the one 年度 row
                    ' is added at index 0.
                    All_DataAry2Reset()
                    dr_count = DataTable1.Rows.Count
                    DataTable1.Rows.Add(動態日期起)
                    DataTable1.Rows(dr_count).Item("年度") = 動態日期起


                    ' The years are compared as strings of digits, so "2013" = "2013" takes the
                    ' same-year query.
                    If 動態日期迄 = 動態日期起 Then

                        Dim 寫入迄月, 順序 As Integer

                        順序 = 1
                        寫入迄月 = CInt(temp迄) Mod 100
                        sqlstr = "SELECT  * " _
                                & "FROM  印件名稱分類 INNER JOIN 其他管理明細進貨  ON 印件名稱分類.印件分類名稱 = 其他管理明細進貨.摘要 " _
                                & "WHERE 其他管理明細進貨.單據年月 BETWEEN '" & 動態日期起 & Format(CInt(temp起) Mod 100, "00") & "' AND '" & 動態日期起 & Format(寫入迄月, "00") & "'  " _
                                & " ORDER BY 其他管理明細進貨.單據年月,印件名稱分類.順序,印件名稱分類.印件分類名稱 "

                        Dim sqlcom As New OleDb.OleDbCommand(sqlstr, Sqlcon)
                        sqlcom.ExecuteNonQuery()
                        Dim F001ds As OleDb.OleDbDataReader = sqlcom.ExecuteReader()

                        While F001ds.Read()

                            ReadString = F001ds.Item("摘要")
                            印件項次 = Get_Print_Order(ReadString)
                            DataTable1.Rows(dr_count).Item("印件名稱" & 印件項次) = F001ds.Item("摘要")
                            ' The sum adds onto the slot's current value, starting from the
                            ' DefaultValue 0 of that column.
                            DataTable1.Rows(dr_count).Item("數量" & 印件項次) = F001ds.Item("數量") + CDbl(DataTable1.Rows(dr_count).Item("數量" & 印件項次))
                            AA_Array(順序) = ReadString
                            順序 = 順序 + 1
                        End While

                        Sqlcon.Close()
                        Sqlcon.Dispose()
                        ' The merge and sort run after the connection is closed. The helpers read
                        ' only the in-memory fields.
                        MergeAllDataAryAArray()
                        Resortlater()     '印件名稱排序
                        Fix_DataTable2()
                        ReCalcPrintsvalueLater(DataTable1.Rows(dr_count).Item(0))
                    Else


                        ' The bounds are both 0, so this runs once, with the cross-year literal
                        ' range.
                        For 寫入年度 = 0 To 寫入年度迄 - 寫入年度起

                            sqlstr = "SELECT  * " _
                                & "FROM  印件名稱分類 INNER JOIN 其他管理明細進貨  ON 印件名稱分類.印件分類名稱 = 其他管理明細進貨.摘要 " _
                                & "WHERE 其他管理明細進貨.單據年月 BETWEEN '" & CInt(動態日期起) & Format(CInt(temp起) Mod 100, "00") & "'  " _
                                & "AND '" & CInt(動態日期迄) & Format(CInt(temp迄) Mod 100, "00") & "'  " _
                                & " ORDER BY 其他管理明細進貨.單據年月,印件名稱分類.順序,印件名稱分類.印件分類名稱 "

                            Dim sqlcom As New OleDb.OleDbCommand(sqlstr, Sqlcon)
                            sqlcom.ExecuteNonQuery()
                            Dim F001ds As OleDb.OleDbDataReader = sqlcom.ExecuteReader()

                            While F001ds.Read()

                                ReadString = F001ds.Item("摘要")
                                印件項次 = Get_Print_Order(ReadString)
                                DataTable1.Rows(dr_count).Item("印件名稱" & 印件項次) = F001ds.Item("摘要")
                                DataTable1.Rows(dr_count).Item("數量" & 印件項次) = F001ds.Item("數量") + CDbl(DataTable1.Rows(dr_count).Item("數量" & 印件項次))
                                ' Each row overwrites key 1 in this single pass, so only the last
                                ' name read reaches the merge below.
                                AA_Array(寫入年度 + 1) = ReadString
                            End While

                            MergeAllDataAryAArray()

                        Next

                        Resortlater()     '印件名稱排序
                        Fix_DataTable2()
                        ' The recalculation receives the 年度 value of the row, the first column.
                        ReCalcPrintsvalueLater(DataTable1.Rows(dr_count).Item(0))

                        Sqlcon.Close()
                        Sqlcon.Dispose()
                    End If
                End Using

            End If

            ' Both branches end here. The report receives the single summary row and the raw month
            ' strings.
            Frm_F005_產出印件名稱年度彙總表.ShowParamter(DataTable1, 查詢起月, 查詢迄月)

        Catch ex As System.Exception
            ' Any failure, including a CInt on an empty box or a missing slot column, shows one
            ' message, and no report is opened.
            MsgBox(ex.Message & "/載入資料。")
        End Try

    End Sub

    ''' <summary>
    ''' The monthly summary menu item runs 續碼總表.
    ''' </summary>
    Private Sub 印件名稱月度彙總表ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 印件名稱月度彙總表ToolStripMenuItem.Click

        ' The monthly summary takes the same two year-month boxes as the yearly one, trimmed and
        ' unchecked.
        Dim 查詢起月, 查詢迄月 As String

        查詢起月 = F005_查詢起年月Text.Text.Trim
        查詢迄月 = F005_查詢迄年月Text.Text.Trim

        續碼總表(查詢起月, 查詢迄月)

    End Sub

    ''' <summary>
    ''' Adds one table row per month. Rows come in month order, and each category read fills its
    ''' slot in its month's row.
    ''' </summary>
    Private Sub 續碼總表(ByVal 查詢起月 As String, ByVal 查詢迄月 As String)
        Dim sqlstr As String
        Dim 印件項次 As Int16 = 0
        Dim DataTable1 As New DataTable("產出印件彙總表")
        Dim Column1 As DataColumn

        ' Each distinct 單據年月 gets its own row.
        Column1 = DataTable1.Columns.Add("年月", Type.GetType("System.String"))
        Column1.AllowDBNull = False
        ' With Unique set, a second row with the same 年月 would throw. The month-sorted query and
        ' the reuse test below keep each month to one row.
        Column1.Unique = True

        ' As in the yearly table, this For calls 印件種類 once and refills the order list before any
        ' Get_Print_Order call.
        For 印件項次 = 1 To 印件種類

            DataTable1.Columns.Add("印件名稱" & 印件項次, Type.GetType("System.String"))
            DataTable1.Columns.Add("數量" & 印件項次, Type.GetType("System.Double")).DefaultValue = 0

        Next


        Try
            If SqlVerFlag Then
                Using Sqlcon As New SqlConnection(PwsSourceString)
                    Sqlcon.Open()

                    Dim dr_count As Integer
                    Dim 動態日期, temp起, temp迄 As String
                    Dim ReadString As String

                    temp起 = 查詢起月
                    temp迄 = 查詢迄月

                    ' Here the month range is parameterized and includes the user's start month,
                    ' unlike the yearly summary.
                    sqlstr = "SELECT  * " _
                                & "FROM  印件名稱分類 INNER JOIN 其他管理明細進貨  ON 印件名稱分類.印件分類名稱 = 其他管理明細進貨.摘要 " _
                                & "WHERE 其他管理明細進貨.單據年月 BETWEEN @StartMonth AND @EndMonth  " _
                                & " ORDER BY 其他管理明細進貨.單據年月,印件名稱分類.順序,印件名稱分類.印件分類名稱 "

                    Dim sqlcom As New SqlCommand(sqlstr, Sqlcon)
                    ' Unlike the yearly literal ranges, the user's strings are bound as typed,
                    ' with no 1911 conversion.
                    sqlcom.Parameters.AddWithValue("@StartMonth", temp起)
                    sqlcom.Parameters.AddWithValue("@EndMonth", temp迄)
                    sqlcom.ExecuteNonQuery()
                    Dim F001ds As SqlDataReader = sqlcom.ExecuteReader()

                    While F001ds.Read()

                        ' The name lists are cleared for every row read, not once per query.
                        All_DataAry2Reset()

                        dr_count = DataTable1.Rows.Count
                        ' Rows come sorted by month. If the last table row has this month, its
                        ' index is reused; otherwise a new row is added at index dr_count.
                        ' Example: months 201301, 201301, 201302 give rows 0, 0, 1.
                        If dr_count > 0 AndAlso DataTable1.Rows(dr_count - 1).Item("年月") = NoNull(F001ds.Item("單據年月")) Then dr_count -= 1 Else DataTable1.Rows.Add(F001ds.Item("單據年月"))

                        ' This writes 年月 again with the value already placed by Rows.Add or
                        ' matched by the test above.
                        DataTable1.Rows(dr_count).Item("年月") = F001ds.Item("單據年月")
                        ' 印件項次 is the slot returned by Get_Print_Order.
                            動態日期 = CInt(F001ds.Item("單據年月"))
                            ' 動態日期 receives the month as a number and is not read after this.
                            ReadString = F001ds.Item("摘要")
                            印件項次 = Get_Print_Order(ReadString)
                            DataTable1.Rows(dr_count).Item("印件名稱" & 印件項次) = F001ds.Item("摘要")
                            ' Rows of the same month and category add into one slot. Example: 3
                            ' then 4 in slot 2 of one month give 7.
                            DataTable1.Rows(dr_count).Item("數量" & 印件項次) = F001ds.Item("數量") + CDbl(DataTable1.Rows(dr_count).Item("數量" & 印件項次))
                            ' Only key 1 is set, and no merge runs in this method, so All_DataAry2
                            ' stays as the reset left it.
                            AA_Array(1) = ReadString

                        ' These three calls run once for each reader row, not once for each month.
                        Resortlater()     '印件名稱排序
                        Fix_DataTable2()
                        ReCalcPrintsvalueLater(DataTable1.Rows(dr_count).Item(0))

                    End While
                    Sqlcon.Close()
                    Sqlcon.Dispose()
                End Using

            Else
                '******ACCESS
                Dim DBcn As New OleDb.OleDbConnectionStringBuilder
                DBcn.Provider = "Microsoft.Jet.OLEDB.4.0"
                DBcn.DataSource = PwsSourceString

                Using Sqlcon As OleDb.OleDbConnection = New OleDb.OleDbConnection(DBcn.ConnectionString)
                    Sqlcon.Open()

                    Dim dr_count As Integer
                    Dim 動態日期, temp起, temp迄 As String
                    Dim ReadString As String

                    temp起 = 查詢起月
                    temp迄 = 查詢迄月

                    sqlstr = "SELECT  * " _
                                & "FROM  印件名稱分類 INNER JOIN 其他管理明細進貨  ON 印件名稱分類.印件分類名稱 = 其他管理明細進貨.摘要 " _
                                & "WHERE 其他管理明細進貨.單據年月 BETWEEN @StartMonth AND @EndMonth  " _
                                & " ORDER BY 其他管理明細進貨.單據年月,印件名稱分類.順序,印件名稱分類.印件分類名稱 "

                    Dim sqlcom As New OleDb.OleDbCommand(sqlstr, Sqlcon)
                    sqlcom.Parameters.AddWithValue("@StartMonth", temp起)
                    sqlcom.Parameters.AddWithValue("@EndMonth", temp迄)
                    sqlcom.ExecuteNonQuery()
                    ' As in the SQL Server path, ExecuteNonQuery runs the SELECT once before the
                    ' reader runs it again.
                    Dim F001ds As OleDb.OleDbDataReader = sqlcom.ExecuteReader()

                    While F001ds.Read()

                        All_DataAry2Reset()

                        dr_count = DataTable1.Rows.Count
                        ' The test compares the last row's 年月 with CStr(CInt(month)), the same
                        ' form stored below. So "09912" is matched as "9912" and its rows still
                        ' share one row.
                        If dr_count > 0 AndAlso DataTable1.Rows(dr_count - 1).Item("年月") = CStr(CInt(F001ds.Item("單據年月"))) Then dr_count -= 1 Else DataTable1.Rows.Add(CInt(F001ds.Item("單據年月")))

                        ' The Access path stores CInt of the month, so leading zeros drop: "09912"
                        ' becomes "9912". The SQL path stores the value as read.
                        DataTable1.Rows(dr_count).Item("年月") = CInt(F001ds.Item("單據年月"))
                            動態日期 = CInt(F001ds.Item("單據年月"))
                            ReadString = F001ds.Item("摘要")
                            印件項次 = Get_Print_Order(ReadString)
                            DataTable1.Rows(dr_count).Item("印件名稱" & 印件項次) = F001ds.Item("摘要")
                            DataTable1.Rows(dr_count).Item("數量" & 印件項次) = F001ds.Item("數量") + CDbl(DataTable1.Rows(dr_count).Item("數量" & 印件項次))
                            AA_Array(1) = ReadString

                        Resortlater()     '印件名稱排序
                        Fix_DataTable2()
                        ReCalcPrintsvalueLater(DataTable1.Rows(dr_count).Item(0))

                    End While
                    Sqlcon.Close()
                    Sqlcon.Dispose()
                End Using

            End If

            ' The report receives the monthly table and the raw month strings from the boxes.
            Frm_續碼總表.ShowParamter(DataTable1, 查詢起月, 查詢迄月)

        Catch ex As System.Exception
            ' A failure before this point ends the whole load with one message, and rows already
            ' added are not shown.
            MsgBox(ex.Message & "/載入資料。")
        End Try

    End Sub
End Class
