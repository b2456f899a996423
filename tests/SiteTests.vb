Imports System.Collections.Specialized
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports Npgsql
Imports Xunit

' Runs against the site as test.sh starts it, on 127.0.0.1 at $PORT.
Public Class SiteTests
    Implements IDisposable

    ''' <summary>
    ''' Takes the port from the PORT environment variable, defaulting to 8080.
    ''' </summary>
    Private Shared ReadOnly Site As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080")
    ''' <summary>
    ''' Reads the Northwind connection string from src/Web.config, two folders above the test
    ''' binaries, so the tests use the site's own database.
    ''' </summary>
    Private Shared ReadOnly ConnectionString As String = XElement.Load(AppDomain.CurrentDomain.BaseDirectory & "/../../src/Web.config").
        Descendants("add").First(Function(a) a.@name = "Northwind").@connectionString

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts with employee 99001 and order
    ''' 99002, which points to that employee, and Dispose removes them afterwards.
    ''' </summary>
    Public Sub New()
        Execute("INSERT INTO Employees VALUES (@id, 'Testana')", 99001)
        Execute("INSERT INTO Orders VALUES (@id, 'TESTC', 99001, 12.5, 'Split')", 99002)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The order goes first, so no row is left referring to an employee that is already gone.
        Execute("DELETE FROM Orders WHERE OrderID = @id", 99002)
        Execute("DELETE FROM Employees WHERE EmployeeID = @id", 99001)
    End Sub

    Private Shared Sub Execute(sql As String, id As Integer)
        Using connection As New NpgsqlConnection(ConnectionString), command As New NpgsqlCommand(sql, connection)
            connection.Open()
            command.Parameters.AddWithValue("id", id)
            command.ExecuteNonQuery()
        End Using
    End Sub

    ' Posts the page back with its hidden fields and the given ones.
    Private Shared Function PostBack(page As String, fields As NameValueCollection) As String
        ' Collects the page's hidden fields whose names begin with two underscores, such as the
        ' view state, so the server accepts the post.
        For Each m As Match In Regex.Matches(page, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            ' A field the caller gave keeps its value; the page's value fills in only the missing
            ' ones.
            fields(m.Groups(1).Value) = If(fields(m.Groups(1).Value), m.Groups(2).Value)
        Next
        ' Always posts to the site root, so PostBack suits only the default page.
        Return Encoding.UTF8.GetString(New WebClient().UploadValues(Site & "/", fields))
    End Function

    <Fact>
    Public Sub FriendlyUrlsServePagesAndRefuseUnknownPaths()
        Assert.Contains("<h2>Contact</h2>", New WebClient().DownloadString(Site & "/Contact"))
        Assert.Contains("<h2>Contact</h2>", New WebClient().DownloadString(Site & "/Contact.aspx"))
        ' No NoSuchPage.aspx exists, so no page handles the path and the server answers 404.
        Dim e = Assert.Throws(Of WebException)(Function() New WebClient().DownloadString(Site & "/NoSuchPage"))
        Assert.Equal(HttpStatusCode.NotFound, CType(e.Response, HttpWebResponse).StatusCode)
    End Sub

    <Fact>
    Public Sub GridShowsOrdersWithTheirEmployeesNames()
        ' The third cell shows the employee's name instead of the id 99001, through the grid's
        ' foreign-key column.
        Assert.Contains("<td>99002</td><td>TESTC</td><td>Testana</td>", New WebClient().DownloadString(Site & "/"))
    End Sub

    <Fact>
    Public Sub NovoOpensTheEmptyDialog()
        ' The stub button renders as a submit input named by its UniqueID, so posting that name
        ' makes Web Forms raise its Click.
        Dim page = PostBack(New WebClient().DownloadString(Site & "/"), New NameValueCollection From {{"ctl00$MainContent$btnNovo", "Novo"}})
        ' The tag ends with no style attribute, meaning the dialog is rendered visible.
        Assert.Contains("id=""ctl00_MainContent_dialogMaterijal"" class=""dialog"">", page)
        Assert.Contains("id=""ctl00_MainContent_lblID""></span>", page)
    End Sub

    <Fact>
    Public Sub RowSelectionOpensTheDialogWithTheOrderID()
        Dim page = New WebClient().DownloadString(Site & "/")
        ' The row's onclick holds an HTML-encoded __doPostBack call, with &#39; for each quote;
        ' this captures its target and row index for the row whose first cell is 99002.
        Dim row = Regex.Match(page, "__doPostBack\(&#39;([^&]+)&#39;,&#39;(\d+)&#39;\)""><td>99002</td>")
        page = PostBack(page, New NameValueCollection From {{"__EVENTTARGET", row.Groups(1).Value}, {"__EVENTARGUMENT", row.Groups(2).Value}})
        Assert.Contains("id=""ctl00_MainContent_dialogMaterijal"" class=""dialog"">", page)
        Assert.Contains("id=""ctl00_MainContent_lblID"">99002</span>", page)
        ' The grid still lists the row after the postback.
        Assert.Contains("<td>99002</td><td>TESTC</td><td>Testana</td>", page)
    End Sub
End Class
