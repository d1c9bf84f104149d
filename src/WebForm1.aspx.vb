' On the first load only, the page fills two report viewers. ReportViewer1 gets a master report
' named by type string. ReportViewer2 gets a live instance of a second master report whose two
' subreports are replaced by instances carrying a connection string set in code.
Imports System
Imports System.Web
Imports System.Web.UI

Imports Telerik.Reporting

Public Partial Class WebForm1
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'No extra parameters are needed here
        If Not Page.IsPostBack Then
            ' Here the report type is resolved from its "Type, Assembly" name, so this viewer
            ' keeps the report's designed data connection.
            Dim sourceReport As New TypeReportSource()
            sourceReport.TypeName = "VBSubReports.MyMasterReport1, VBSubReports"

            ReportViewer1.ReportSource = sourceReport

            Dim myConnectionString As String = "Data Source=.\SQLEXPRESS;Initial Catalog=AdventureWorks;Integrated Security=True"
            Dim masterReport = New VBSubReports.MyMasterReport2()

            ' Passing True searches nested items. Taking (0) throws if no item named SubReport1
            ' exists, and the cast fails for any other item type.
            Dim subReportItem1 As SubReport = CType(masterReport.Items.Find("SubReport1", True)(0), SubReport)
            Dim subReportSource1 As TypeReportSource = CType(subReportItem1.ReportSource, TypeReportSource)

            ' If the name cannot be resolved, Type.GetType returns Nothing and CreateInstance then
            ' throws.
            Dim subReportType1 As Type = Type.GetType(subReportSource1.TypeName)
            Dim childReport1 As Report = CType(Activator.CreateInstance(subReportType1), Report)
            CType(childReport1.DataSource, SqlDataSource).ConnectionString = myConnectionString
            ' The subreport must be swapped to an instance source; a type name would re-create the
            ' report with its designed connection and drop the change above.
            subReportItem1.ReportSource = New InstanceReportSource() With {.ReportDocument = childReport1}

            ' These are the same steps for SubReport2, with the same failure cases.
            Dim subReportItem2 As SubReport = CType(masterReport.Items.Find("SubReport2", True)(0), SubReport)
            Dim subReportSource2 As TypeReportSource = CType(subReportItem2.ReportSource, TypeReportSource)
            Dim subReportType2 As Type = Type.GetType(subReportSource2.TypeName)
            Dim childReport2 As Report = CType(Activator.CreateInstance(subReportType2), Report)
            CType(childReport2.DataSource, SqlDataSource).ConnectionString = myConnectionString
            subReportItem2.ReportSource = New InstanceReportSource() With {.ReportDocument = childReport2}

            Dim masterReportSource As InstanceReportSource = New InstanceReportSource()
            masterReportSource.ReportDocument = masterReport
            ReportViewer2.ReportSource = masterReportSource
        End If
    End Sub

End Class
