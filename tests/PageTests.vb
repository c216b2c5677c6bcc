Imports System.Text.RegularExpressions

''' <summary>The page's jobs, through the running site as the browser drives it.</summary>
Public Class PageTests

    ''' <summary>Saves the kind's first entry (insertion) for the page's patient, as its save script does.</summary>
    Private Shared Function Insert(ByVal Page As PageClient, ByVal k As Kind, Optional ByVal Note As String = "", Optional ByVal HoursAgo As Integer = 2) As String
        ' The entry is dated HoursAgo before now (two hours by default), so follow-ups stamped now
        ' fall after it.
        Dim p = k.Params(Page.Patient, k.First, Kind.Stamp(DateTime.Now.AddHours(-HoursAgo)))
        p(k.Flag) = "Y"
        p(k.OthersKey) = Note
        Return Page.Save(k, p)
    End Function

    ''' <summary>Saves a follow-up on the line of the form the page shows, as the save script does.</summary>
    Private Shared Function SaveShownForm(ByVal Page As PageClient, ByVal k As Kind, ByVal Activity As String) As String
        ' The serials come from the hidden fields of the last response, so this only works after a
        ' row button or an edit has loaded a form; the follow-up is dated now.
        Dim p = k.Params(Page.Patient, Activity, Kind.Stamp(DateTime.Now), Page.Fields("hidLcnSlno"), Page.Fields("hidFormSlno"))
        p("InsertionSlno") = Page.Fields("hidInsertSlno")
        Return Page.Save(k, p)
    End Function

    <Fact>
    Public Sub OpeningThePageListsPeripheralLineEntries()
        Dim page As New PageClient
        ' The tree has seven node labels, and the page script selects the PL node when it opens.
        Assert.Equal(7, Regex.Matches(page.Html, "id=""TV_Forms_\d_txt""").Count)
        Assert.Contains("SelectTreeNode($.inArray('PL', TreeNodeValues))", page.Html)
        Assert.Equal("0", Insert(page, Kind.All("PL")))
        page.Pick(Kind.All("PL"))
        ' Single holds only because the fresh patient has just this one entry.
        Dim row As String() = page.Rows().Single()
        Assert.Contains("Insertion", row)
        Assert.Contains("Hand", row)
        Assert.Contains("Demo User", row)
    End Sub

    <Fact>
    Public Sub PickingAKindListsItsOwnEntriesWithTypeOrSite()
        Dim page As New PageClient
        Insert(page, Kind.All("UC"))
        page.Pick(Kind.All("UC"))
        ' UC rows show a Type column and no Site column; PL shows Site and has no rows, because
        ' the patient's only entry is a UC one.
        Assert.Contains("Foley’s catheter", page.Rows().Single())
        Assert.Contains("_th_Type""", page.Html)
        Assert.DoesNotContain("_th_Site""", page.Html)
        page.Pick(Kind.All("PL"))
        Assert.Empty(page.Rows())
        Assert.Contains("_th_Site""", page.Html)
    End Sub

    <Fact>
    Public Sub SearchListsTheLinesInPlaceBetweenTheDates()
        Dim page As New PageClient
        Insert(page, Kind.All("PL"), HoursAgo:=24 * 5)
        page.Pick(Kind.All("PL"))
        ' The insertion is five days back, so a range of nine days back to nine days back misses
        ' it, while nine days back to today covers it.
        Dim before As String = DateTime.Today.AddDays(-9).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        ' The search answers with a script that clicks btnLoad instead of listing the rows, so the
        ' next post makes that click itself.
        Assert.Contains("$('#btnLoad').click();", page.PostBack("", "btn_Search", "Search [Alt+H]", "txt_fromDate", before, "txt_toDate", before))
        page.PostBack("btnLoad")
        Assert.Empty(page.Rows())
        ' Fields keeps the from date of the last response, so only the to date needs changing.
        page.PostBack("btnLoad", "txt_toDate", DateTime.Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture))
        Assert.Single(page.Rows())
    End Sub

    <Theory, MemberData(NameOf(Kind.Nodes), MemberType:=GetType(Kind))>
    Public Sub NewShowsTheFormOfEachActivityWithAnInputForEveryHeading(ByVal Node As String)
        Dim page As New PageClient, k As Kind = Kind.All(Node)
        page.Pick(k)
        ' btNew opens an empty form, and each later activity is chosen by posting ddlActivity with
        ' its new value, just as the dropdown's change event does.
        page.PostBack("btNew")
        For Each activity As String In {k.First, "M", "D", "R"}
            If activity <> k.First Then page.PostBack("ddlActivity", "ddlActivity", activity)
            Assert.Equal(activity, page.Fields("ddlActivity"))
            Assert.Equal("Activity date and time", page.Headings().First())
            ' No empty input cell may appear in the form table, meaning every heading row has an
            ' input.
            Assert.DoesNotMatch("<td style='padding:5px;'>\s*</td>", Regex.Match(page.Html, "<div id=""DivFormView"".*?</table>", RegexOptions.Singleline).Value)
        Next
    End Sub

    <Fact>
    Public Sub ChangingTheActivityOfADiscontinuedLineWarnsAndGoesBack()
        Dim page As New PageClient, k As Kind = Kind.All("UC")
        Insert(page, k)
        page.Pick(k)
        page.ClickRow("imgDiscontinue")
        Assert.Equal("0", SaveShownForm(page, k, "D"))
        page.Pick(k)
        page.ClickRow("HistoryimgEdit")
        ' Picking D again for a line that is already discontinued warns, and the dropdown falls
        ' back to the insertion's A; R is still allowed and shows the removal headings.
        page.PostBack("ddlActivity", "ddlActivity", "D")
        Assert.Contains("ShowError('Warning','Already Discontinued');", page.Html)
        Assert.Equal("A", page.Fields("ddlActivity"))
        page.PostBack("ddlActivity", "ddlActivity", "R")
        Assert.Equal("R", page.Fields("ddlActivity"))
        Assert.Contains("Reason for Removal", page.Headings())
    End Sub

    <Theory, MemberData(NameOf(Kind.Nodes), MemberType:=GetType(Kind))>
    Public Sub SavedEntryIsListedAndEditedFromTheList(ByVal Node As String)
        Dim page As New PageClient, k As Kind = Kind.All(Node)
        Assert.Equal("0", Insert(page, k, "first note"))
        page.Pick(k)
        Assert.Contains("Demo User", page.Rows().Single())

        page.ClickRow("HistoryimgEdit")
        Assert.Contains("first note", page.Html)
        Assert.Contains(If(Node = "PL", "value='Demo Nurse'", "value='Dr. Demo Doctor'"), page.Html)
        Assert.NotEqual("", page.Fields("hidFormSlno"))
        ' The date is sent back exactly as txt_InsertDt shows it, together with both serials, so
        ' the save updates the listed entry.
        Dim shownDate As String = Regex.Match(page.Html, "id='txt_InsertDt'[^>]*?value='([^']*)'").Groups(1).Value
        Dim edit = k.Params(page.Patient, k.First, shownDate, page.Fields("hidLcnSlno"), page.Fields("hidFormSlno"))
        edit(k.OthersKey) = "second note"
        Assert.Equal("0", page.Save(k, edit))

        page.Pick(k)
        page.ClickRow("HistoryimgEdit")
        Assert.Contains("second note", page.Html)
        ' The edit replaced the entry, so the list still has one row.
        Assert.Single(page.Rows())
    End Sub

    <Fact>
    Public Sub FollowUpsAreRecordedFromTheLinesRowUntilTheLineForbidsThem()
        Dim page As New PageClient, k As Kind = Kind.All("PL")
        Insert(page, k)
        page.Pick(k)
        page.ClickRow("imgMonitoring")
        ' The monitoring button presets the activity to M and shows its form with the dropdown
        ' disabled.
        Assert.Equal("M", page.Fields("ddlActivity"))
        Assert.Contains("Site assessment for Phlebitis", page.Headings())
        Assert.Matches("<select (?=[^>]*name=""ddlActivity"")[^>]*disabled=""disabled""", page.Html)
        Assert.Equal("0", SaveShownForm(page, k, "M"))
        page.Pick(k)
        page.ClickRow("imgRemoval")
        Assert.Equal("0", SaveShownForm(page, k, "R"))

        page.Pick(k)
        ' Each row's fourth cell holds the activity name, and the rows appear in the order they
        ' were saved.
        Assert.Equal({"Insertion", "Monitoring", "Removal"}, page.Rows().Select(Function(r) r(3)))
        page.ClickRow("imgRemoval")
        ' Once the line is removed, both the removal and the monitoring buttons only warn, and the
        ' form stays hidden.
        Assert.Contains("ShowError('Warning','Already Removed');", page.Html)
        page.ClickRow("imgMonitoring")
        Assert.Contains("ShowError('Warning','Monitoring not possible. Already Discontinued/ Removed');", page.Html)
        Assert.Matches("<div id=""DivFormView""[^>]*display:none", page.Html)
    End Sub

    <Fact>
    Public Sub ClearDrawsTheEmptyForm()
        Dim page As New PageClient, k As Kind = Kind.All("CVL")
        Insert(page, k, "to be cleared")
        page.Pick(k)
        page.ClickRow("HistoryimgEdit")
        Assert.True(page.IsChecked("chk_HWD"))
        ' btnCancel redraws the form empty: the checkbox is cleared and the note is gone.
        page.PostBack("btnCancel")
        Assert.Contains("Bundle compliance", page.Headings())
        Assert.False(page.IsChecked("chk_HWD"))
        Assert.DoesNotContain("to be cleared", page.Html)
    End Sub

    <Fact>
    Public Sub ViewPreviousReloadsTheEntryAndPreviewListsTheEntries()
        Dim page As New PageClient, k As Kind = Kind.All("ETC")
        Insert(page, k, "kept text")
        page.Pick(k)
        page.ClickRow("HistoryimgEdit")
        page.PostBack("btnCancel")
        Assert.DoesNotContain("kept text", page.Html)
        ' btnReload brings back the entry that Cancel cleared, and btnLoad lists the entries
        ' again.
        page.PostBack("btnReload")
        Assert.Contains("kept text", page.Html)
        Assert.True(page.IsChecked("chk_Oral"))
        page.PostBack("btnLoad")
        Assert.Single(page.Rows())
    End Sub

End Class
