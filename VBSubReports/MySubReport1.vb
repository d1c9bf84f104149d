Imports Telerik.Reporting

''' <summary>
''' A child report on the products, read from AdventureWorks.
''' </summary>
Public Class MySubReport1
    Inherits Report

    Public Sub New()
        Name = "MySubReport1"
        DataSource = New SqlDataSource() With {
            .ConnectionString = "Data Source=localhost;Initial Catalog=AdventureWorks;Integrated Security=True",
            .SelectCommand = "SELECT ProductID, Name, ListPrice FROM Production.Product"}
        Items.Add(New DetailSection() With {.Name = "detail"})
    End Sub
End Class
