' The Beds page, through the served site.
<Collection("Site")>
Public Class BedsPageTests
    Private ReadOnly site As Site
    ''' <summary>
    ''' The BedType values of the three Beds rows that Site inserts, in the order both lists are
    ''' expected to show them.
    ''' </summary>
    Private ReadOnly bedTypes As String() = {"Bunk", "Queen", "Single"}

    Public Sub New(ByVal site As Site)
        Me.site = site
    End Sub

    <Fact>
    Public Sub FirstRequestListsEveryBedTypeInBothLists()
        Dim page As String = New Browser().Open(site.Beds)
        Assert.Equal(bedTypes, Browser.Items(page, "radBeds"))
        Assert.Equal(bedTypes, Browser.Items(page, "cblBeds"))
    End Sub

    <Fact>
    Public Sub ChoosingABedTypeShowsIt()
        Dim browser As New Browser()
        browser.Open(site.Beds)
        ' Item ids count from 0, so radBeds_1 is the second button, Queen.
        Assert.Equal("Queen", Browser.Text(browser.Click("radBeds_1"), "lblBed"))
    End Sub

    <Fact>
    Public Sub CheckedBedTypesShowInListOrderAndStayCheckedAcrossPostbacks()
        Dim browser As New Browser()
        browser.Open(site.Beds)
        ' The second click posts back with Single still checked, because Browser carries checked
        ' inputs over from the returned page.
        browser.Click("cblBeds_2")
        Dim page As String = browser.Click("cblBeds_0")
        ' Bunk comes before Single although it was clicked last, and each checked type is preceded
        ' by a space.
        Assert.Equal(" Bunk Single", Browser.Text(page, "lblBed"))
        Assert.Equal(bedTypes, Browser.Items(page, "radBeds"))
        Assert.Equal(bedTypes, Browser.Items(page, "cblBeds"))
    End Sub

    <Fact>
    Public Sub UncheckingEveryBoxLeavesTheLabelBlank()
        Dim browser As New Browser()
        browser.Open(site.Beds)
        ' Browser.Click unchecks a box that is already checked, so the second click leaves no box
        ' checked.
        browser.Click("cblBeds_1")
        Assert.Equal("", Browser.Text(browser.Click("cblBeds_1"), "lblBed"))
    End Sub
End Class
