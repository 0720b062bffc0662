' The site as the start command serves it, on a database of the tests' own rows, once for all tests.
Public Class Site
    Implements IDisposable

    Public ReadOnly Rooms As String
    Public ReadOnly Beds As String
    Private ReadOnly database As String
    Private ReadOnly start As Process

    Public Sub New()
        Dim root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", ".."))
        database = Path.Combine(Directory.CreateTempSubdirectory().FullName, "Cottages.db")
        Run(File.ReadAllText(Path.Combine(root, "src", "Cottages.sql")) &
            "DELETE FROM Beds; DELETE FROM Rooms; " &
            "INSERT INTO Beds VALUES ('Bunk', 'B', 40, 30), ('Queen', 'Q', 90, 80), ('Single', 'S', 50, 45); " &
            "INSERT INTO Rooms VALUES ('R1', 'Q', 1, 0, 1), ('R2', 'B', 0, 1, 0), ('R3', NULL, 0, 0, 0);")
        Dim info As New ProcessStartInfo(Path.Combine(root, "start"), {"--db", database})
        info.RedirectStandardOutput = True
        start = Process.Start(info)
        Do Until Beds IsNot Nothing
            Dim line As String = start.StandardOutput.ReadLine()
            If line Is Nothing Then Throw New InvalidOperationException("The start command ended.")
            If line.StartsWith("Rooms:") Then Rooms = line.Substring(6).Trim()
            If line.StartsWith("Beds:") Then Beds = line.Substring(5).Trim()
        Loop
    End Sub

    ' Runs SQL on the test database, as the stand-in sees it.
    Public Sub Run(ByVal sql As String)
        Using connection As New SqliteConnection("Data Source=" & database & ";Pooling=False"), command As SqliteCommand = connection.CreateCommand()
            connection.Open()
            command.CommandText = sql
            command.ExecuteNonQuery()
        End Using
    End Sub

    ' SIGTERM, so that the start command stops the stand-in, the FastCGI server and nginx.
    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", {"-TERM", start.Id.ToString()}).WaitForExit()
        start.WaitForExit()
        Directory.Delete(Path.GetDirectoryName(database), True)
    End Sub
End Class

<CollectionDefinition("Site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of Site)
End Class

' A browser's side of a Web Forms page: it keeps the session cookie, and posts the form back with its
' hidden fields and checked inputs, and the event target that the clicked control's script names.
Public Class Browser
    Private ReadOnly client As New HttpClient()
    Private address As String
    Private page As String

    Public Function Open(ByVal url As String) As String
        address = url
        page = client.GetStringAsync(url).Result
        Return page
    End Function

    ' Clicks the radio button or check box with this id: it is checked (a checked box is unchecked),
    ' and its onclick posts back.
    Public Function Click(ByVal id As String) As String
        Dim tag As String = Regex.Match(page, "<input id=""" & id & """[^>]*>").Value
        Dim form As Dictionary(Of String, String) = Fields()
        If tag.Contains("type=""checkbox""") AndAlso tag.Contains("checked=") Then
            form.Remove(Attribute(tag, "name"))
        Else
            form(Attribute(tag, "name")) = Attribute(tag, "value")
        End If
        Return PostBack(Regex.Match(Attribute(tag, "onclick"), "__doPostBack\(\\'(.*?)\\'").Groups(1).Value, form)
    End Function

    ' Follows the link button whose text this is.
    Public Function Follow(ByVal text As String) As String
        Return PostBack(Regex.Match(page, "__doPostBack\(&#39;([^&]*)&#39;,&#39;&#39;\)"">" & text & "</a>").Groups(1).Value, Fields())
    End Function

    ' The text of the span with this id.
    Public Shared Function Text(ByVal html As String, ByVal id As String) As String
        Return Regex.Match(html, "<span id=""" & id & """>(.*?)</span>").Groups(1).Value
    End Function

    ' The texts of a list's items, radio buttons, check boxes or link buttons, in order.
    Public Shared Function Items(ByVal html As String, ByVal list As String) As String()
        Return Regex.Matches(html, "(?:<label for=""|<a id="")" & list & "_[^>]*>([^<]*)<").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Private Function Fields() As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(page, "<input [^>]*>")
            If input.Value.Contains("type=""hidden""") OrElse input.Value.Contains("checked=""checked""") Then
                form(Attribute(input.Value, "name")) = Attribute(input.Value, "value")
            End If
        Next
        Return form
    End Function

    Private Function PostBack(ByVal target As String, ByVal form As Dictionary(Of String, String)) As String
        form("__EVENTTARGET") = target
        Dim answer As HttpResponseMessage = client.PostAsync(address, New FormUrlEncodedContent(form)).Result
        page = answer.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
        Return page
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(tag, " " & name & "=""([^""]*)""").Groups(1).Value)
    End Function
End Class
