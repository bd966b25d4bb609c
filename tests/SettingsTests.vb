Imports Xunit

''' <summary>The settings page: stored values shown, changes saved and seen by the view.</summary>
<Collection("Site")>
Public Class SettingsTests
    ''' <summary>
    ''' All tests share one running site through the "Site" collection fixture, so each test uses
    ''' its own module id to keep its stored settings apart from the others.
    ''' </summary>
    Private ReadOnly _site As Site

    Public Sub New(site As Site)
        _site = site
    End Sub

    <Fact>
    Public Sub SavedSettingsReachTheView()
        ' Before any save, module 20 has default settings and its view renders no grid.
        Assert.DoesNotContain("<table", _site.Open("20"))
        _site.Save(20, "ddRootSelect", "1")
        Assert.Contains("Contract", _site.Open("20"))
    End Sub

    <Fact>
    Public Sub ShowsTheStoredValuesOnFirstDisplay()
        _site.Save(21, "ddRootSelect", "3", "txtRootPattern", " Members\A&B ", "chkAutoCreateRoot", "on", "txtPageSize", "7", "txtSort", "Title DESC", "chkShowRemarks", "on")
        ' Form adds inputs before selects, so the expected list holds the text and checkbox values
        ' in page order, then the root and view drop-downs.
        Dim fields = Site.Form(_site.Open("21&ctl=Settings")).Where(Function(f) f.Key.StartsWith("ctl")).Select(Function(f) f.Value)
        ' The pattern is expected back trimmed, with the backslash as a slash and the ampersand as
        ' an underscore.
        Assert.Equal({"Members/A_B", "on", "7", "Title DESC", "on", "3", "Shortlist.ascx"}, fields)
    End Sub

    <Fact>
    Public Sub ListsOnlyCollectionsAndViews()
        Dim page = _site.Open("22&ctl=Settings")
        Assert.Matches("(?s)>Archive<.*>Empty<.*>Shortlist<.*>Shortlist.ascx<", page)
        Assert.DoesNotMatch(">Contract<|Dispatch.ascx|Settings.ascx", page)
    End Sub

    <Fact>
    Public Sub KeepsEnteredValuesAndSavesNothingOnABadPageSize()
        ' The page size "ten" is invalid, so the page must come back with an error and the entered
        ' text, and the sort posted with it must not be stored.
        Dim page = _site.Save(23, "txtPageSize", "ten", "txtSort", "Title DESC")
        Assert.Contains("class=""error""", page)
        Assert.Contains("value=""ten""", page)
        Assert.DoesNotContain("Title DESC", _site.Open("23&ctl=Settings"))
    End Sub
End Class
