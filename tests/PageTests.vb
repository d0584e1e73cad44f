Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>Each job of the page, through the site as start.sh serves it; every test signs in under its own HO code.</summary>
Public Class PageTests
    Private ReadOnly today As Date = Date.Today
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own HO code, keeping other
    ''' tests' rows out of its searches, and a Browser with no cookies, so it starts signed out.
    ''' </summary>
    Private ReadOnly ho As String = NewHoCode()
    Private ReadOnly browser As New Browser

    <Fact>
    Public Sub OpensOnlySignedInWithTodaysDatesListsAndPendingSamples()
        AddSample(ho, "B1", "S1", "L1", "Anna", today.AddHours(1))
        ' B2 is dated yesterday, outside the From and To dates the page fills with today, so only
        ' B1 is listed.
        AddSample(ho, "B2", "S2", "L1", "Ravi", today.AddDays(-1))
        ' One reason has type P and one has type S; the reject reason list is expected to show
        ' only the P one.
        Db("INSERT INTO reject_reason VALUES (@p0, 'Clotted ' || @p0, 'P'), (@p1, 'Expired ' || @p1, 'S')", ho & "P", ho & "S")
        browser.Open("ExternalSampleReceipt.aspx")
        Assert.EndsWith("/Login.aspx?ReturnUrl=%2fExternalSampleReceipt.aspx", browser.Address.PathAndQuery)

        browser.Post("", "UserCode", "U1", "HoCode", ho)
        Dim todayText As String = today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        Assert.Matches("id=""txtFromDate""[^>]*value=""" & todayText & """", browser.Html)
        Assert.Matches("id=""txtToDate""[^>]*value=""" & todayText & """", browser.Html)
        Assert.Matches("id=""CmbIssueToLab"">\s*<option[^>]*>--All--<", browser.Html)
        Assert.Matches("id=""CmbCancelReason""[^>]*>\s*<option[^>]*>---Select---<", browser.Html)
        Assert.Contains("Clotted " & ho & "P", browser.Html)
        Assert.DoesNotContain("Expired " & ho & "S", browser.Html)
        Assert.Equal({ho & "B1"}, browser.Rows())
    End Sub

    <Fact>
    Public Sub SearchNarrowsByLabAndNameAndKeepsTheListOnADateWarning()
        AddSample(ho, "B1", "S1", "L1", "Anna Lopez", today.AddHours(1))
        AddSample(ho, "B2", "S2", "L2", "Ravi Kumar", today.AddHours(2))
        AddSample(ho, "B3", "S3", "L2", "Maria Lopez", today.AddHours(3))
        browser.SignIn(ho)
        ' Lab L2 holds B2 and B3, and the name "lopez" matches Maria Lopez regardless of case,
        ' leaving only B3.
        browser.Post("BtnSearch", "CmbIssueToLab", ho & "L2", "txtPatName", "lopez")
        Assert.Equal({ho & "B3"}, browser.Rows())

        ' A bad From date only raises a warning: the list from the last good search stays as it
        ' was.
        browser.Post("BtnSearch", "txtFromDate", "", "CmbIssueToLab", "0")
        Assert.Contains("ShowError('Warning','Please enter From date ');", browser.Html)
        Assert.Equal({ho & "B3"}, browser.Rows())
        ' 31 February fails the exact dd/MM/yyyy parse, so the page gives the format warning
        ' rather than the empty-date one.
        browser.Post("BtnSearch", "txtFromDate", "31/02/2026", "CmbIssueToLab", "0")
        Assert.Contains("ShowError('Warning','From date format not valid ');", browser.Html)
        Assert.Equal({ho & "B3"}, browser.Rows())
    End Sub

    <Fact>
    Public Sub AcceptSavesTheTickedRowsAllOrNoneAndOpensTheirLabels()
        AddSample(ho, "B1", "S1", "L1", "Anna", today.AddHours(1))
        ' B1 and B2 share sample number S1, so their labels come out as one row.
        AddSample(ho, "B2", "S1", "L1", "Anna", today.AddHours(1))
        AddSample(ho, "B3", "S2", "L1", "Ravi", today.AddHours(2))
        AddSample(ho, "B4", "S3", "L1", "Maria", today.AddHours(3))
        AddSample(ho, "B5", "S4", "L1", "Lee", today.AddHours(4))
        browser.SignIn(ho)
        browser.Post("BtnDeliverd")
        Assert.Contains("ShowError('Warning','Please select an item ');", browser.Html)

        browser.Post("BtnDeliverd", browser.Tick(ho & "B1"), "on", browser.Tick(ho & "B2"), "on", browser.Tick(ho & "B3"), "on")
        ' SignIn uses "U" & ho as the user code, so accept_by equal to 'U' || ho_code shows the
        ' signed-in user was stored.
        Assert.Equal("B1 B2 B3", Marks("accept_by = 'U' || ho_code"))
        AssertLabelsFor("S1", "S2")
        Assert.Equal({ho & "B4", ho & "B5"}, browser.Rows())

        ' B5 is accepted elsewhere meanwhile: nothing is saved, and the failure is shown and logged.
        Db("UPDATE lab_sample SET accept_status = 'Y' WHERE bmc_slno = @p0", ho & "B5")
        ' The site writes its log under src/App_Data; this path climbs from the test build folder
        ' to it.
        Dim log As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/App_Data/Log.txt")
        ' The log's current length is kept so that only the entry of this post is searched.
        Dim logged As String = If(File.Exists(log), File.ReadAllText(log), "")
        browser.Post("BtnDeliverd", browser.Tick(ho & "B4"), "on", browser.Tick(ho & "B5"), "on")
        Assert.Contains("ShowError('Error','Failed to accept sample ');", browser.Html)
        Assert.Contains("BtnDeliverd_ServerClick , Exception: Failed to save", File.ReadAllText(log).Substring(logged.Length))
        ' B4 stays unaccepted: B5's update matched no pending row, so the whole save rolled back,
        ' and B5 is marked only by the direct update above.
        Assert.Equal("B1 B2 B3 B5", Marks("accept_status = 'Y'"))
    End Sub

    <Fact>
    Public Sub RejectAsksThenStoresTheRemarkAsTyped()
        AddSample(ho, "B1", "S1", "L1", "Anna", today.AddHours(1))
        AddSample(ho, "B2", "S2", "L1", "Ravi", today.AddHours(2))
        browser.SignIn(ho)
        browser.Post("btnReject", browser.Tick(ho & "B1"), "on")
        ' The first Reject post only asks for confirmation; the remark and the save come with the
        ' next post.
        Assert.Contains("UserMsgBox('Do you want to reject these samples ?','Reject Samples')", browser.Html)

        browser.Post("", "btnRejectReasonSave", "Save", browser.Tick(ho & "B1"), "on", "txtCancelRem", "Label missing, don't use")
        ' The SQL literal doubles the quote, so this checks that the remark was stored with one
        ' apostrophe, as typed.
        Assert.Equal("B1", Marks("reject_by = 'U' || ho_code AND reject_remark = 'Label missing, don''t use'"))
        Assert.Equal({ho & "B2"}, browser.Rows())
    End Sub

    <Fact>
    Public Sub AcceptedSearchShowsOnlyTheBarcodeButtonAndReprintsWithoutSaving()
        ' Three samples were accepted earlier by U0 and one is pending; ticking Accepted lists
        ' only the first three.
        AddSample(ho, "B1", "S1", "L1", "Anna", today.AddHours(1), "U0")
        AddSample(ho, "B2", "S1", "L1", "Anna", today.AddHours(1), "U0")
        AddSample(ho, "B3", "S2", "L1", "Ravi", today.AddHours(2), "U0")
        AddSample(ho, "B4", "S3", "L1", "Maria", today.AddHours(3))
        browser.SignIn(ho)
        browser.Post("BtnSearch", "chkAccepted", "on")
        Assert.Equal({ho & "B1", ho & "B2", ho & "B3"}, browser.Rows())
        Assert.Contains("id=""btnBarcode""", browser.Html)
        Assert.DoesNotContain("id=""BtnDeliverd""", browser.Html)
        Assert.DoesNotContain("id=""btnReject""", browser.Html)

        browser.Post("btnBarcode", browser.Tick(ho & "B1"), "on", browser.Tick(ho & "B2"), "on", browser.Tick(ho & "B3"), "on")
        AssertLabelsFor("S1", "S2")
        ' Printing labels again leaves the earlier acceptance by U0 unchanged and rejects nothing.
        Assert.Equal("B1 B2 B3", Marks("accept_by = 'U0' AND reject_status IS NULL"))
    End Sub

    ''' <summary>The BMC_SLNOs of this test's rows that meet the condition.</summary>
    Private Function Marks(ByVal condition As String) As String
        Return CStr(Db("SELECT string_agg(substr(bmc_slno, length(ho_code) + 1), ' ' ORDER BY bmc_slno) FROM lab_sample WHERE ho_code = @p0 AND " & condition, ho))
    End Function

    ''' <summary>The barcode dialog is opened with one row per sample number, and the first BMC_SLNO of each, B1 and B3, quoted.</summary>
    Private Sub AssertLabelsFor(ByVal ParamArray sampleNos() As String)
        ' Reads the sample number in each txtsampleNo_ input of the dialog, in page order.
        Dim rows = Regex.Matches(browser.Html, "id='txtsampleNo_\d+' value='([^']*)'").Cast(Of Match)().Select(Function(row) row.Groups(1).Value)
        Assert.Equal(sampleNos.Select(Function(sampleNo) ho & sampleNo), rows)
        Assert.Contains("PopupBarCode($('#hdnbslno').val());", browser.Html)
        ' Apostrophes come HTML-encoded as &#39; inside the hidden field's value.
        Assert.Matches("id=""hdnbslno""[^>]*value=""&#39;" & ho & "B1&#39;,&#39;" & ho & "B3&#39;""", browser.Html)
    End Sub
End Class
