<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="WebForm1.aspx.vb" Inherits="WebApplication1.WebForm1" %>
<%@ Register Assembly="Telerik.ReportViewer.WebForms" Namespace="Telerik.ReportViewer.WebForms" TagPrefix="telerik" %>
<!DOCTYPE html>
<html>
<head>
    <title>WebForm1</title>
</head>
<body>
    <form id="form1" runat="server">
        <telerik:ReportViewer ID="ReportViewer1" runat="server" />
        <telerik:ReportViewer ID="ReportViewer2" runat="server" />
    </form>
</body>
</html>
