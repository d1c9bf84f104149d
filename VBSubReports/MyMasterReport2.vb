Imports Telerik.Reporting

''' <summary>
''' A master report whose detail section holds the subreports SubReport1 and SubReport2.
''' </summary>
Public Class MyMasterReport2
    Inherits Report

    Public Sub New()
        Dim detail As New DetailSection() With {.Name = "detail"}
        detail.Items.Add(New SubReport() With {.Name = "SubReport1", .ReportSource = New TypeReportSource() With {.TypeName = "VBSubReports.MySubReport1, VBSubReports"}})
        detail.Items.Add(New SubReport() With {.Name = "SubReport2", .ReportSource = New TypeReportSource() With {.TypeName = "VBSubReports.MySubReport2, VBSubReports"}})
        Name = "MyMasterReport2"
        Items.Add(detail)
    End Sub
End Class
