''' <summary>
''' Talks over HTTP to the site that serve.sh serves on 127.0.0.1:$PORT.
''' </summary>
Public Class WebForm1Tests
    Private Const PageConnection As String = "Data Source=.\SQLEXPRESS;Initial Catalog=AdventureWorks;Integrated Security=True"
    Private Const DesignConnection As String = "Data Source=localhost;Initial Catalog=AdventureWorks;Integrated Security=True"
    Private ReadOnly Url As String = $"http://127.0.0.1:{If(Environment.GetEnvironmentVariable("PORT"), "8080")}/WebForm1.aspx"
    ''' <summary>
    ''' A single client is shared by both requests of a test, and HttpClient's default handler keeps
    ''' cookies, so the session cookie set on the GET goes back with the POST.
    ''' </summary>
    Private ReadOnly Client As New HttpClient()

    Private Shared Function Child(subReport As String, report As String, connection As String) As String
        ' For example, Child("SubReport1", "MySubReport1", DesignConnection) gives
        ' <li>SubReport1<div class="report">VBSubReports.MySubReport1<p>Data
        ' Source=localhost;...</p>, matching what the viewer writes for a SubReport item; the raw
        ' constant matches because HtmlEncode leaves its characters unchanged.
        Return $"<li>{subReport}<div class=""report"">VBSubReports.{report}<p>{connection}</p>"
    End Function

    ' ReportViewer1 shows MyMasterReport1 with its children on their design-time connection string,
    ' ReportViewer2 shows MyMasterReport2 with its children on the page's.
    Private Shared Sub AssertReports(html As String)
        Dim viewers As String() = html.Split("<div id=""ReportViewer2"">")
        ' Exactly two parts means the ReportViewer2 div appears once: part 0 holds ReportViewer1's
        ' output and part 1 everything after.
        Assert.Equal(2, viewers.Length)
        Assert.Contains("<div id=""ReportViewer1""><div class=""report"">VBSubReports.MyMasterReport1<", viewers(0))
        Assert.Contains(Child("SubReport1", "MySubReport1", DesignConnection), viewers(0))
        Assert.Contains(Child("SubReport2", "MySubReport2", DesignConnection), viewers(0))
        ' Trailing "<" stops a longer type name such as MyMasterReport20 from matching.
        Assert.StartsWith("<div class=""report"">VBSubReports.MyMasterReport2<", viewers(1))
        Assert.Contains(Child("SubReport1", "MySubReport1", PageConnection), viewers(1))
        Assert.Contains(Child("SubReport2", "MySubReport2", PageConnection), viewers(1))
    End Sub

    <Fact>
    Public Async Function FirstRequestShowsBothReports() As Task
        AssertReports(Await Client.GetStringAsync(Url))
    End Function

    <Fact>
    Public Async Function PostbackKeepsBothReports() As Task
        Dim html As String = Await Client.GetStringAsync(Url)
        Dim form As New List(Of KeyValuePair(Of String, String))
        ' Assumes name precedes value in each hidden input tag and that no value holds a double
        ' quote.
        For Each field As Match In Regex.Matches(html, "<input type=""hidden"" name=""([^""]+)""[^>]*value=""([^""]*)""")
            form.Add(New KeyValuePair(Of String, String)(field.Groups(1).Value, WebUtility.HtmlDecode(field.Groups(2).Value)))
        Next
        ' Guards against the regex matching nothing, which would post only the button field.
        Assert.NotEmpty(form)
        ' Mimics a click on ReportViewer1's Refresh button, whose field name is the viewer's
        ' UniqueID.
        form.Add(New KeyValuePair(Of String, String)("ReportViewer1", "Refresh"))
        Dim response As HttpResponseMessage = Await Client.PostAsync(Url, New FormUrlEncodedContent(form))
        ' EnsureSuccessStatusCode throws on a non-success status, so an error page fails here
        ' before the report assertions.
        AssertReports(Await response.EnsureSuccessStatusCode().Content.ReadAsStringAsync())
    End Function
End Class
