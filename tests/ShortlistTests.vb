Imports Xunit

''' <summary>The view: the documents of the stored root collection in a paged grid.</summary>
<Collection("Site")>
Public Class ShortlistTests
    ''' <summary>
    ''' Module ids 10 to 14 are used only here, so these settings do not mix with those of other
    ''' tests on the shared site.
    ''' </summary>
    Private ReadOnly _site As Site

    Public Sub New(site As Site)
        _site = site
    End Sub

    <Fact>
    Public Sub ListsTheRootDocumentsPageByPage()
        ' Root 1 sorted by Title with two rows per page: Annual report and Contract fill page one,
        ' and Price list falls to page two.
        _site.Save(10, "ddRootSelect", "1", "txtPageSize", "2", "txtSort", "Title")
        Dim view = _site.Open("10")
        Assert.Matches("(?s)Annual report.*Contract", view)
        Assert.DoesNotMatch("Price list|Archive", view)
        ' The postback target of the first pager link is read from its __doPostBack call, cut at
        ' the encoded quote, and posted as __EVENTTARGET to reach the next page.
        view = _site.Post("10", view, "__EVENTTARGET", Text.RegularExpressions.Regex.Match(view, "__doPostBack\(&#39;([^&]*)").Groups(1).Value)
        Assert.Contains("Price list", view)
        Assert.DoesNotContain("Contract", view)
    End Sub

    <Fact>
    Public Sub SortsBySettingOrByTitleWithoutPaging()
        ' A page size of 0 is expected to turn paging off, so no javascript: pager links appear.
        _site.Save(11, "ddRootSelect", "1", "txtPageSize", "0", "txtSort", "Title DESC")
        Dim view = _site.Open("11")
        Assert.Matches("(?s)Price list.*Contract.*Annual report", view)
        Assert.DoesNotContain("javascript:", view)
        ' Only the sort changes here, since Save posts the other fields as the settings page shows
        ' them, so root 1 and page size 0 stay.
        _site.Save(11, "txtSort", "Size DESC")
        Assert.Matches("(?s)Annual report.*Contract.*Price list", _site.Open("11"))
    End Sub

    <Fact>
    Public Sub ShowsIconsAsImagesOrClassesAndRemarksWhenSet()
        _site.Save(12, "ddRootSelect", "1", "txtPageSize", "0")
        Dim view = _site.Open("12")
        Assert.Contains("<img src=""/images/pdf.gif""", view)
        Assert.Contains("<div class=""dmxicon-16-doc""", view)
        Assert.Contains("module.css", view)
        Assert.Contains("display:none"">Valid from May", view)
        ' With root 2 and remarks on, the stylesheet link is expected to be gone and remarks to be
        ' shown as display:block rather than hidden.
        _site.Save(12, "ddRootSelect", "2", "chkShowRemarks", "on")
        view = _site.Open("12")
        Assert.DoesNotContain("module.css", view)
        Assert.Contains("display:block", view)
    End Sub

    <Fact>
    Public Sub HidesTheGridWithoutDocuments()
        ' Collection 3 is expected to hold no documents, so no grid table is rendered.
        _site.Save(14, "ddRootSelect", "3")
        Assert.DoesNotContain("<table", _site.Open("14"))
    End Sub
End Class
