' Stand-in for the Telerik.Reporting library, written for this project: only the members that the
' page, the reports of VBSubReports and the stand-in viewer call.

Public MustInherit Class ReportSource
End Class

Public Class TypeReportSource
    Inherits ReportSource
    Public Property TypeName As String
End Class

Public Class InstanceReportSource
    Inherits ReportSource
    Public Property ReportDocument As Report
End Class

Public Class ReportItemBase
    Public Property Name As String
    Public ReadOnly Property Items As New ItemCollection()
End Class

Public Class ItemCollection
    Inherits System.Collections.ObjectModel.Collection(Of ReportItemBase)

    ''' <summary>
    ''' Returns the items named name among these items and, when recursive, at every level below them.
    ''' </summary>
    Public Function Find(name As String, recursive As Boolean) As ReportItemBase()
        Dim found As New List(Of ReportItemBase)
        For Each item As ReportItemBase In Me
            If item.Name = name Then found.Add(item)
            If recursive Then found.AddRange(item.Items.Find(name, True))
        Next
        Return found.ToArray()
    End Function
End Class

Public Class Report
    Inherits ReportItemBase
    Public Property DataSource As Object
End Class

Public Class DetailSection
    Inherits ReportItemBase
End Class

Public Class SubReport
    Inherits ReportItemBase
    Public Property ReportSource As ReportSource
End Class

Public Class SqlDataSource
    Public Property ConnectionString As String
    Public Property SelectCommand As String
End Class
