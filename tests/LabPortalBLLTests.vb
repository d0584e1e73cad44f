Imports Cylaza.Mediware.CAS.Core

Public Class LabPortalBLLTests

    <Fact>
    Public Sub SearchKeepsTheWholeEndDayTheFiltersAndThePendingAcceptedSplit()
        Dim ho As String = NewHoCode(), day As New Date(2026, 3, 10)
        AddSample(ho, "B1", "S1", "L1", "Anna Thomas", day.AddHours(8))
        ' Ravi's sample at 23:30 on the end day is listed because the search runs up to the next
        ' midnight; B4 at that midnight is not listed, and B5 falls under another HO code.
        AddSample(ho, "B2", "S2", "L2", "Ravi Kumar", day.AddDays(1).AddHours(23.5))
        AddSample(ho, "B3", "S3", "L1", "Maria Lopez", day.AddHours(9), "U1")
        AddSample(ho, "B4", "S4", "L1", "Anna Ray", day.AddDays(2))
        AddSample(NewHoCode(), "B5", "S5", "L1", "Anna Lee", day.AddHours(8))
        Dim search = Function(lab As String, patientId As String, name As String, accepted As String) _
            (New LabPortalBLL).GetLabPendingReceiptDetails(day, day.AddDays(1), "", ho, lab, patientId, name, "", "", "", accepted) _
            .Rows.Cast(Of DataRow)().Select(Function(row) CStr(row("BMC_SLNO")).Substring(ho.Length)).ToArray()

        Assert.Equal({"B1", "B2"}, search("", "", "", "N"))
        Assert.Equal({"B3"}, search("", "", "", "Y"))
        Assert.Equal({"B2"}, search(ho & "L2", "", "", "N"))
        ' Name search is a case-blind substring match: "NNA TH" finds Anna Thomas but not Anna
        ' Ray.
        Assert.Equal({"B1"}, search("", "", "NNA TH", "N"))
        ' Patient ID must match whole: AddSample stores "ID" & bmc, so "IDB" finds nothing.
        Assert.Empty(search("", "IDB", "", "N"))
        Assert.Equal({"B1"}, search("", "IDB1", "", "N"))
    End Sub
End Class
