' Stand-in for the Crystal Reports viewer control (CrystalDecisions.Windows.Forms). It renders
' nothing of a layout: it lists the report's text objects and parameter values, and shows the
' rows of the bound table in a grid, so that a user sees the report's content.
Imports CrystalDecisions.CrystalReports.Engine

Namespace Windows.Forms

    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly header As New TextBox
        Private ReadOnly grid As New DataGridView
        Private report As Object

        ''' <summary>
        ''' These two are only stored: nothing here reads SelectionFormula or
        ''' ViewTimeSelectionFormula, so they filter no rows, whereas the Crystal viewer applies a
        ''' selection formula to the report.
        ''' </summary>
        Public Property SelectionFormula As String = ""
        Public Property ViewTimeSelectionFormula As String = ""
        Public Property ShowRefreshButton As Boolean = True
        Public Property ActiveViewIndex As Integer = -1

        Public Sub New()
            header.Multiline = True
            header.ReadOnly = True
            header.ScrollBars = ScrollBars.Vertical
            header.Dock = DockStyle.Top
            header.Height = 110
            grid.Dock = DockStyle.Fill
            grid.ReadOnly = True
            grid.AllowUserToAddRows = False
            Controls.Add(grid)
            Controls.Add(header)
        End Sub

        Public Property ReportSource As Object
            Get
                Return report
            End Get
            Set(ByVal value As Object)
                report = value
                Dim doc As ReportDocument = TryCast(value, ReportDocument)
                Dim lines As New List(Of String)
                grid.DataSource = Nothing
                If doc IsNot Nothing Then
                    lines.Add(doc.GetType().Name)
                    For Each item As ReportObject In doc.ReportDefinition.ReportObjects
                        If TypeOf item Is TextObject Then lines.Add(item.Name & ": " & CType(item, TextObject).Text)
                    Next
                    For Each pair As KeyValuePair(Of String, Object) In doc.ParameterValues
                        lines.Add(pair.Key & " = " & Convert.ToString(pair.Value))
                    Next
                    Dim data As Object = doc.DataSource
                    If TypeOf data Is DataSet AndAlso CType(data, DataSet).Tables.Count > 0 Then data = CType(data, DataSet).Tables(0)
                    grid.DataSource = data
                End If
                header.Lines = lines.ToArray()
            End Set
        End Property
    End Class

End Namespace
