' The Rooms page, the start page, through the served site.
<Collection("Site")>
Public Class RoomsPageTests
    Private ReadOnly site As Site

    Public Sub New(ByVal site As Site)
        Me.site = site
    End Sub

    <Fact>
    Public Sub EveryRequestListsAllRoomsFromTheDatabase()
        Dim browser As New Browser()
        Assert.Equal({"R1", "R2", "R3"}, Browser.Items(browser.Open(site.Rooms), "dlRooms"))
        ' The row goes straight into the SQLite file, so R4 can only appear if the postback reads
        ' the database again.
        site.Run("INSERT INTO Rooms VALUES ('R4', 'S', 0, 0, 0)")
        Try
            Assert.Equal({"R1", "R2", "R3", "R4"}, Browser.Items(browser.Follow("R1"), "dlRooms"))
        Finally
            ' Site is shared by all tests, so R4 is deleted even when the assertion fails.
            site.Run("DELETE FROM Rooms WHERE Room = 'R4'")
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingARoomShowsItsBedCode()
        Dim browser As New Browser()
        browser.Open(site.Rooms)
        Assert.Equal("B", Browser.Text(browser.Follow("R2"), "lblBedCode"))
        ' Following R1 after R2 checks that the label changes with each choice.
        Assert.Equal("Q", Browser.Text(browser.Follow("R1"), "lblBedCode"))
    End Sub

    <Fact>
    Public Sub ARoomWithANullBedCodeShowsAnEmptyLabel()
        Dim browser As New Browser()
        browser.Open(site.Rooms)
        ' Choosing R1 first fills the label with Q, so the next step shows that a NULL bed code
        ' clears it.
        browser.Follow("R1")
        Assert.Equal("", Browser.Text(browser.Follow("R3"), "lblBedCode"))
    End Sub

    <Fact>
    Public Sub HyperLink1LeadsToTheBedsPage()
        Dim browser As New Browser()
        ' The href may be relative, so the next line resolves it against the Rooms address.
        Dim link As String = Regex.Match(browser.Open(site.Rooms), "<a id=""HyperLink1"" href=""([^""]*)""").Groups(1).Value
        Assert.Contains("<table id=""radBeds"">", browser.Open(New Uri(New Uri(site.Rooms), link).ToString()))
    End Sub
End Class
