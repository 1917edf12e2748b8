Imports CrystalDecisions.CrystalReports.Engine

' Typed reports over the Crystal Reports stand-in (stubs/CrystalDecisions): each names the text
' objects its layout holds; parameters and the bound table are set by the forms.

Public Class P001_CrystalReport
    Inherits ReportDocument
    ''' <summary>
    ''' The base constructor adds one text object per name, in list order; the objects are keyed by
    ''' name, so a name repeated in this list would throw.
    ''' </summary>
    Public Sub New()
        MyBase.New({"CompanyText", "FindText"})
    End Sub
End Class

Public Class P002_CrystalReport
    Inherits ReportDocument
    Public Sub New()
        MyBase.New({"CompanyText", "FindText"})
    End Sub
End Class

Public Class P003_CrystalReport
    Inherits ReportDocument
    Public Sub New()
        MyBase.New({"CompanyText", "FindText"})
    End Sub
End Class

Public Class P004_CrystalReport
    Inherits ReportDocument
    Public Sub New()
        MyBase.New({"CompanyText", "FindText"})
    End Sub
End Class

Public Class P005_CrystalReport
    Inherits ReportDocument
    Public Sub New()
        MyBase.New({"CompanyText", "FindText"})
    End Sub
End Class

Public Class P006_CrystalReport
    Inherits ReportDocument
    Public Sub New()
        MyBase.New({"CompanyText", "FindText"})
    End Sub
End Class

Public Class P009_CrystalReport
    Inherits ReportDocument
    Public Sub New()
        MyBase.New({"CompanyText", "FindText"})
    End Sub
End Class

Public Class DeliveryReport2
    Inherits ReportDocument
    ''' <summary>
    ''' These two names differ from the P classes' names, so looking up CompanyText or FindText on
    ''' this report would throw.
    ''' </summary>
    Public Sub New()
        MyBase.New({"TextAddress1", "TextAddress2"})
    End Sub
End Class

''' <summary>
''' With no constructor, the parameterless base leaves the layout without text objects, so the
''' viewer lists only the type name, the PP1, PP2 and 公司名稱 values its Frm_ form sets, and the table.
''' </summary>
Public Class F003_採購明細表
    Inherits ReportDocument
End Class

Public Class F004_銷貨明細表
    Inherits ReportDocument
End Class

Public Class F005_產出印件數量分類統計表
    Inherits ReportDocument
End Class

Public Class F005_產出印件名稱年度彙總表
    Inherits ReportDocument
End Class

Public Class F005_續碼總表
    Inherits ReportDocument
End Class

Public Class F010_收款沖銷明細表
    Inherits ReportDocument
End Class

Public Class F014_未付款明細表
    Inherits ReportDocument
End Class

Public Class F018_廠商加工明細表
    Inherits ReportDocument
End Class

Public Class F019_業績排名表
    Inherits ReportDocument
End Class
