Imports Xunit

''' <summary>
''' Runs against the application served by run.sh, on the customers of src/webdb/Nwind.mdb.
''' </summary>
Public Class PagesTests

    ''' <summary>
    ''' Twenty-three keys in the order the pages are expected to list them; with ten rows a page
    ''' they fall into three pages, 1 to 10, 11 to 20 and 21 to 23.
    ''' </summary>
    Private Shared ReadOnly Customers As String() = Split("AMBER BIRCH CEDAR DUNES EMBER FJORD GROVE HARBR IVORY JUNIP KESTR LINDN MEADW NORTH OLIVE PINES QUILL RIVER SAGEB TIDAL UPLND VALEY WILOW")

    ' Checks that rows intFirst to intLast (1-based) are shown, and which buttons are enabled.
    Private Shared Sub AssertPage(ByVal page As WebFormClient, ByVal intFirst As Integer, ByVal intLast As Integer, ByVal blnBack As Boolean, ByVal blnForward As Boolean)
        ' Shown keeps the order of Customers, so the expected slice must too: for rows 21 to 23 it
        ' skips 20 keys and takes 3.
        Assert.Equal(Customers.Skip(intFirst - 1).Take(intLast - intFirst + 1), page.Shown(Customers))
        ' The two backward buttons share one expected state and the two forward buttons the other.
        Assert.Equal({blnBack, blnBack, blnForward, blnForward},
                     {page.IsEnabled("btnFirst"), page.IsEnabled("btnPrevious"), page.IsEnabled("btnNext"), page.IsEnabled("btnLast")})
    End Sub

    <Fact>
    Public Sub WebForm1Opens()
        Assert.Contains("<form", New WebFormClient("WebForm1.aspx").Html)
    End Sub

    <Fact>
    Public Sub WebForm2WritesTheCommandNameOfTheClickedButtonAheadOfThePage()
        Dim page As New WebFormClient("WebForm2.aspx")
        page.Click("NavigationButton2")
        ' The command name must come before any page markup, so the response text begins with it.
        Assert.StartsWith("two", page.Html)
    End Sub

    <Theory>
    <InlineData("PagedRepeaterPage.aspx")>
    <InlineData("PagedRepeaterDerivedPage.aspx")>
    <InlineData("PagedListPage.aspx")>
    <InlineData("PagedListPageVariant.aspx")>
    Public Sub PagesThroughTheCustomersByButtonsAndPageSize(ByVal strPage As String)
        Dim page As New WebFormClient(strPage)
        AssertPage(page, 1, 10, False, True)
        page.Click("btnNext")
        AssertPage(page, 11, 20, True, True)
        page.Click("btnLast")
        AssertPage(page, 21, 23, True, False)
        page.Click("btnPrevious")
        AssertPage(page, 11, 20, True, True)
        page.Click("btnFirst")
        AssertPage(page, 1, 10, False, True)

        ' A new page size goes back to the first page.
        page.Click("btnNext")
        ' Choose posts the list as __EVENTTARGET; the page was on rows 11 to 20, so seeing rows 1
        ' to 20 shows the reset.
        page.Choose("dropPageSize", "20")
        AssertPage(page, 1, 20, False, True)

        ' A single page is both the first and the last.
        page.Choose("dropPageSize", "50")
        ' Fifty exceeds the 23 rows, so all four buttons are disabled.
        AssertPage(page, 1, 23, False, False)
    End Sub

    <Fact>
    Public Sub DataGridPagerPagePagesByButtonsAndPageList()
        Dim page As New WebFormClient("DataGridPagerPage.aspx")
        AssertPage(page, 1, 10, False, True)
        ' Three pages is 23 rows divided by 10 per page, rounded up.
        Assert.Equal("3", page.InputValue("txtPages"))
        Assert.Equal({"1", "2", "3"}, page.Options("dropPages"))
        Assert.Equal("1", page.SelectedOption("dropPages"))

        page.Click("btnNext")
        AssertPage(page, 11, 20, True, True)
        Assert.Equal("2", page.SelectedOption("dropPages"))

        ' Picking a page from the list jumps there directly, without passing through page 2.
        page.Choose("dropPages", "3")
        AssertPage(page, 21, 23, True, False)
        Assert.Equal("3", page.SelectedOption("dropPages"))

        page.Click("btnFirst")
        AssertPage(page, 1, 10, False, True)
    End Sub

End Class
