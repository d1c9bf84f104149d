Imports Telerik.Reporting

''' <summary>
''' A child report on the sales orders, read from AdventureWorks.
''' </summary>
Public Class MySubReport2
    Inherits Report

    Public Sub New()
        Name = "MySubReport2"
        DataSource = New SqlDataSource() With {
            .ConnectionString = "Data Source=localhost;Initial Catalog=AdventureWorks;Integrated Security=True",
            .SelectCommand = "SELECT SalesOrderID, OrderDate, TotalDue FROM Sales.SalesOrderHeader"}
        Items.Add(New DetailSection() With {.Name = "detail"})
    End Sub
End Class
