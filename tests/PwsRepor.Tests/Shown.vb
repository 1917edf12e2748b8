Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

''' <summary>
''' What the program shows a user: a timer on the program's thread closes each message box and
''' each report viewer that it shows and writes down, line by line, the message text or the
''' report (its text objects, parameters and the rows of the bound table).
''' </summary>
Public Module Shown
    Private ReadOnly MessageText As Reflection.FieldInfo = GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic).GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    Public Function Watch(ByVal write As Action(Of String)) As Timer
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick,
            Sub()
                For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If Not form.Visible Then Continue For
                    Dim viewer As CrystalReportViewer = form.Controls.OfType(Of CrystalReportViewer).FirstOrDefault()
                    If form.GetType() Is MessageText.DeclaringType Then
                        write("MsgBox " & CStr(MessageText.GetValue(form)))
                    ElseIf viewer IsNot Nothing AndAlso viewer.ReportSource IsNot Nothing Then
                        Describe(CType(viewer.ReportSource, ReportDocument), write)
                    Else
                        Continue For
                    End If
                    form.Close()
                Next
            End Sub
        closer.Start()
        Return closer
    End Function

    Public Sub Describe(ByVal report As ReportDocument, ByVal write As Action(Of String))
        write("Report " & report.GetType().Name)
        For Each item As TextObject In report.ReportDefinition.ReportObjects.OfType(Of TextObject)()
            write("Text " & item.Name & "=" & item.Text)
        Next
        For Each pair In report.ParameterValues
            write("Parameter " & pair.Key & "=" & CStr(pair.Value))
        Next
        Dim source As Object = report.DataSource
        For Each row As DataRow In If(TypeOf source Is DataSet, CType(source, DataSet).Tables.Cast(Of DataTable).SelectMany(Function(table) table.Rows.Cast(Of DataRow)), CType(source, DataTable).Rows.Cast(Of DataRow))
            write("Row " & String.Join("|", row.Table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName & "=" & If(TypeOf row(c) Is Date, CDate(row(c)).ToString("yyyy-MM-dd"), Convert.ToString(row(c), Globalization.CultureInfo.InvariantCulture)))))
        Next
    End Sub

    ''' <summary>Runs a step of the program on the test's thread and returns what it showed.</summary>
    Public Function Run(ByVal stepToRun As Action) As List(Of String)
        Dim lines As New List(Of String)
        Using Watch(AddressOf lines.Add)
            stepToRun()
        End Using
        Return lines
    End Function

    ''' <summary>
    ''' Runs a step of the program that opens the modeless report viewer, and returns what it showed
    ''' and what the viewer shows; the viewer is then closed.
    ''' </summary>
    Public Function RunToViewer(ByVal stepToRun As Action) As List(Of String)
        Dim lines As List(Of String) = Run(stepToRun)
        Dim viewer = Global.PwsRepor.My.MyProject.Forms.CrystalReportContinueCodeTable
        If viewer.CrystalReportViewer1.ReportSource IsNot Nothing Then Describe(CType(viewer.CrystalReportViewer1.ReportSource, ReportDocument), AddressOf lines.Add)
        viewer.Close()
        Return lines
    End Function

    ''' <summary>
    ''' Starts PwsRepor as the main program does, in a process of its own whose command line is
    ''' the given line, and returns what it showed.
    ''' </summary>
    Public Function Start(ByVal commandLine As String) As List(Of String)
        Dim info As New ProcessStartInfo("mono", """" & GetType(Shown).Assembly.Location & """ """ & commandLine & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using program As Process = Process.Start(info)
            Dim output As String = program.StandardOutput.ReadToEnd()
            If Not program.WaitForExit(60000) Then program.Kill()
            Return output.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).ToList()
        End Using
    End Function

    ''' <summary>
    ''' The process that Start makes: PwsRepor.exe's own start, watched. It ends once no window but
    ''' the minimized launcher has been left open for two seconds, as after an unknown code.
    ''' </summary>
    Public Sub Main()
        Dim idleTicks As Integer = 0
        Dim closer As Timer = Shown.Watch(AddressOf Console.WriteLine)
        AddHandler closer.Tick,
            Sub()
                idleTicks = If(Application.OpenForms.Cast(Of Form).Any(Function(form) form.Visible AndAlso Not TypeOf form Is PwsRepor.MainFrom), 0, idleTicks + 1)
                If idleTicks > 20 Then Environment.Exit(0)
            End Sub
        AppDomain.CurrentDomain.ExecuteAssembly(GetType(PwsRepor.MainFrom).Assembly.Location)
    End Sub
End Module
