' Stand-in for the Telerik.ReportViewer.WebForms library, written for this project: it fetches no
' data and lays out no pages; it writes out as HTML what the report that ReportSource names holds.
Imports System.Web
Imports System.Web.UI

Imports Telerik.Reporting

Public Class ReportViewer
    Inherits Control

    ''' <summary>
    ''' Kept in session state, so that the viewer still shows its report after a postback.
    ''' </summary>
    Public Property ReportSource As ReportSource
        Get
            Return CType(Context.Session(UniqueID), ReportSource)
        End Get
        Set(value As ReportSource)
            Context.Session(UniqueID) = value
        End Set
    End Property

    Protected Overrides Sub Render(writer As HtmlTextWriter)
        writer.Write("<div id=""{0}"">", ClientID)
        RenderReport(writer, ReportSource)
        writer.Write("<input type=""submit"" name=""{0}"" value=""Refresh"" /></div>", UniqueID)
    End Sub

    ''' <summary>
    ''' Only TypeReportSource and InstanceReportSource resolve to a report in this stub; any other
    ''' source gives Nothing, and the viewer then writes nothing for it, unlike the Telerik viewer,
    ''' which also renders UriReportSource and XmlReportSource.
    ''' </summary>
    Private Shared Function ReportOf(source As ReportSource) As Report
        Dim typeSource As TypeReportSource = TryCast(source, TypeReportSource)
        If typeSource IsNot Nothing Then
            Return CType(Activator.CreateInstance(Type.GetType(typeSource.TypeName, True)), Report)
        End If
        Dim instanceSource As InstanceReportSource = TryCast(source, InstanceReportSource)
        Return If(instanceSource Is Nothing, Nothing, instanceSource.ReportDocument)
    End Function

    Private Shared Sub RenderReport(writer As HtmlTextWriter, source As ReportSource)
        Dim report As Report = ReportOf(source)
        If report Is Nothing Then Return
        writer.Write("<div class=""report"">{0}", HttpUtility.HtmlEncode(report.GetType().FullName))
        Dim data As SqlDataSource = TryCast(report.DataSource, SqlDataSource)
        If data IsNot Nothing Then
            writer.Write("<p>{0}</p><p>{1}</p>", HttpUtility.HtmlEncode(data.ConnectionString), HttpUtility.HtmlEncode(data.SelectCommand))
        End If
        RenderItems(writer, report.Items)
        writer.Write("</div>")
    End Sub

    Private Shared Sub RenderItems(writer As HtmlTextWriter, items As ItemCollection)
        If items.Count = 0 Then Return
        writer.Write("<ul>")
        For Each item As ReportItemBase In items
            writer.Write("<li>{0}", HttpUtility.HtmlEncode(item.Name))
            If TypeOf item Is SubReport Then RenderReport(writer, CType(item, SubReport).ReportSource)
            RenderItems(writer, item.Items)
            writer.Write("</li>")
        Next
        writer.Write("</ul>")
    End Sub
End Class
