Imports System.Data.SqlClient
Imports PwsRepor

''' <summary>
''' The SQL Server stand-in that tests/run starts for the run (its port in PWSREPOR_TEST_PORT):
''' the tests put their data in through SqlClient and save the settings as the main program does.
''' </summary>
Public Module Database
    Public Const ExeName As String = "PwsRepor"

    ''' <summary>Saves DSN, UID and PWD as the main program does before it starts PwsRepor.</summary>
    Public Sub SaveSettings()
        SaveSetting(ExeName, "ODBCconnectSet", "DSN", "127.0.0.1," & Environment.GetEnvironmentVariable("PWSREPOR_TEST_PORT"))
        SaveSetting(ExeName, "ODBCconnectSet", "UID", "sa")
        SaveSetting(ExeName, "ODBCconnectSet", "PWD", "sa")
    End Sub

    ''' <summary>Connects this process to the database and reads the company as MainFrom_Load does.</summary>
    Public Sub Connect(ByVal company As String)
        SaveSettings()
        AppExeName = ExeName
        SqlVerFlag = True
        CompanyName1 = company
        SetODBCConn()
        PwsSourceString = DataSourceString & ";Initial catalog=Printworks;"
        GetCompanyInfo()
    End Sub

    ''' <summary>Runs one statement; the values are the parameters @p0, @p1, ...</summary>
    Public Sub Execute(ByVal sql As String, ByVal ParamArray values() As Object)
        Using connection As New SqlConnection("Data Source=127.0.0.1," & Environment.GetEnvironmentVariable("PWSREPOR_TEST_PORT") & ";User id=sa;Password=sa;Initial catalog=Printworks;")
            connection.Open()
            Dim command As New SqlCommand(sql, connection)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            command.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Empty(ByVal ParamArray tables() As String)
        For Each table As String In tables
            Execute("DELETE FROM " & table)
        Next
    End Sub
End Module
