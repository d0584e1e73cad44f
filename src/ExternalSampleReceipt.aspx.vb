' Lists lab samples, either pending receipt or already accepted, for a date range and an optional
' lab. The user can accept, reject or print barcodes for the rows ticked in the RptDelivery
' repeater. Page_Load sets the starting values, and FillDelivery queries LabPortalBLL and rebinds
' the repeater. Each action handler reads the ticked rows back from hidden inputs in every
' repeater item, calls the BLL and then calls FillDelivery to refresh. Accepting and barcode
' printing both build comma-joined lists of sample numbers, bill numbers and sample types, then
' render them as table rows for a client-side barcode popup; rejecting takes two postbacks, a
' confirmation and then the save.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core


Partial Class LabResult_SampleDispatch
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shared helper used for the session check, date formatting and parsing, registering client
    ''' script and writing the log file.
    ''' </summary>
    Dim _genFun As New GenFunction

    ''' <summary>
    ''' The session check runs on every request, before any data is loaded.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        _genFun.CheckSession()
        ' Defaults, dropdowns and the first grid are set only on first load, so posted-back filter
        ' values and checkbox states are not overwritten. FillOutlet has to run before
        ' FillDelivery, because FillDelivery reads the lab dropdown, which at that point holds the
        ' inserted All entry with value 0.
        If Not IsPostBack Then
            txtFromDate.Value = _genFun.GetDateString(DateTime.Now.Date, "dd/MM/yyyy")
            txtToDate.Value = _genFun.GetDateString(DateTime.Now.Date, "dd/MM/yyyy")
            FillCancelReason()
            CmbCancelReason.Visible = True
            txtreason.Visible = False
            FillOutlet()
            FillDelivery()
        End If
        ' Registered outside the IsPostBack check so the date pickers are set up on every render,
        ' not only the first.
        _genFun.RunScript(Me, "FromDatePicker();ToDatePicker();", True)

    End Sub
    ''' <summary>
    ''' Binds the lab dropdown from GetReferenceHospital with an empty argument and puts an All
    ''' entry with value 0 at index 0, which FillDelivery turns into an empty lab code. A failure is
    ''' shown to the user and logged instead of being thrown.
    ''' </summary>
    Private Sub FillOutlet()
        Try
            Dim _OpDt As DataTable
            Dim _clsLabPortalBLL As New LabPortalBLL

            _OpDt = _clsLabPortalBLL.GetReferenceHospital("")

            With CmbIssueToLab
                .DataSource = _OpDt
                .DataTextField = "RHC_DESC"
                .DataValueField = "RH_CODE"
                .DataBind()
                .Items.Insert(0, New System.Web.UI.WebControls.ListItem("--All--", "0"))
            End With

        Catch ex As Exception
            _genFun.RunScript(Me, "ShowError('Error','Failed to get lab outlets ');", True)
            ' The log line combines the method name, found by reflection, with the exception
            ' message and the raw request URL.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Validates the date range, reads the filters and rebinds RptDelivery. On a failed validation
    ''' it shows a warning, focuses the offending box and returns without rebinding. It also sets
    ''' which action buttons are visible, so it must run again whenever chkAccepted changes.
    ''' </summary>
    Private Sub FillDelivery()
        Try
            Dim _OpDt As DataTable
            Dim _OpDtFrom As DateTime
            Dim _OpDtTo As DateTime
            Dim HoCode As Object
            Dim _str_lab As String, IsAcceptSearch As String

            ' Both dates must be non-blank and parse as dd/MM/yyyy. The checks run in order and
            ' each one exits, so only the first problem is reported.
            If txtFromDate.Value.Trim.Length <= 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Please enter From date ');", True)
                txtFromDate.Focus()
                Exit Sub
            End If

            If txtToDate.Value.Trim.Length <= 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Please enter To date ');", True)
                txtToDate.Focus()
                Exit Sub
            End If

            If _genFun.ConvertToDate(txtFromDate.Value.Trim, _OpDtFrom, "dd/MM/yyyy") = False Then
                _genFun.RunScript(Me, "ShowError('Warning','From date format not valid ');", True)
                txtFromDate.Focus()
                Exit Sub
            End If

            If _genFun.ConvertToDate(txtToDate.Value.Trim, _OpDtTo, "dd/MM/yyyy") = False Then
                _genFun.RunScript(Me, "ShowError('Warning','To date format not valid ');", True)
                txtToDate.Focus()
                Exit Sub
            End If
            ' HoCode comes from session as an Object and is passed on unconverted.
            HoCode = Session("HoCode")
            _str_lab = CmbIssueToLab.Value

            ' The All entry's value 0 is sent to the query as an empty lab code.
            If _str_lab = "0" Then
                _str_lab = ""
            End If

            ' N selects samples still pending receipt and Y selects accepted ones. The buttons
            ' follow the flag: accept and reject are shown for N, and barcode printing is shown
            ' for Y.
            IsAcceptSearch = "N"

            If chkAccepted.Checked = True Then
                IsAcceptSearch = "Y"
                BtnDeliverd.Visible = False
                btnReject.Visible = False
                btnBarcode.Visible = True
            Else
                BtnDeliverd.Visible = True
                btnReject.Visible = True
                btnBarcode.Visible = False
            End If

            ' The ID, patient name, sample number, mobile and clinic number boxes are passed
            ' untrimmed, together with the parsed dates, the lab code and the Y/N flag.
            _OpDt = (New LabPortalBLL).GetLabPendingReceiptDetails(_OpDtFrom, _OpDtTo, "", HoCode, _str_lab, txtID.Value, txtPatName.Value, txtsampleno.Value, txtmobileno.Value, txtrefclinicmrnno.Value, IsAcceptSearch)

            RptDelivery.DataSource = _OpDt
            RptDelivery.DataBind()
            _genFun.RunScript(Me, "SetPagination();", True)
            _genFun.RunScript(Me, "SetpaginationForDeliveredTable();", True)
        Catch ex As Exception
            _genFun.RunScript(Me, "ShowError('Error','Failed to get lab outlet ');", True)
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        Finally
            ' Pagination scripts are also registered in Finally, so they run even when validation
            ' exits early or the query fails.
            _genFun.RunScript(Me, "SetPagination();", True)
            _genFun.RunScript(Me, "SetpaginationForDeliveredTable();", True)
        End Try
    End Sub
    Protected Sub BtnSearch_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSearch.ServerClick
        FillDelivery()
    End Sub
    ''' <summary>
    ''' Saves every ticked row as accepted through SaveAcceptSample. On success it fills the barcode
    ''' popup table for the accepted samples, opens the popup and refreshes the grid.
    ''' </summary>
    Protected Sub BtnDeliverd_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDeliverd.ServerClick
        Try
            Dim rtn As Boolean = False

            ' lsDeliveryCore gets one entry per ticked row, while the four comma lists get one
            ' entry per run of consecutive ticked rows that share a sample number.
            Dim lsDeliveryCore As List(Of TestDeliveryMark) = New List(Of TestDeliveryMark)
            Dim _OpStrSmcSlNoList, _OpStrBillNo, _OpStrSampleTypeList, _OpStrBmcSlnoList, strSmcSlno As String
            _OpStrSmcSlNoList = ""
            _OpStrBillNo = ""
            _OpStrSampleTypeList = ""
            _OpStrBmcSlnoList = ""
            strSmcSlno = ""
            For Each _RItem As RepeaterItem In RptDelivery.Items
                If (CType(_RItem.FindControl("ChkMark"), HtmlInputCheckBox).Checked = True) Then
                    Dim sample As TestDeliveryMark = New TestDeliveryMark()
                    With sample
                        .BMC_SLNO = CType(_RItem.FindControl("hidBmcSlno"), HtmlInputHidden).Value.Trim
                        .TSC_PDCODESUB = CType(_RItem.FindControl("hidSubPdCode"), HtmlInputHidden).Value.Trim
                        .destinationmhcode = CType(_RItem.FindControl("HidDestMHCode"), HtmlInputHidden).Value.Trim
                        .bmc_cnt = CType(_RItem.FindControl("hidBmcCnt"), HtmlInputHidden).Value.Trim
                        .pd_code = CType(_RItem.FindControl("hidPdCode"), HtmlInputHidden).Value.Trim
                        .Status = "Y"
                        .UsCode = Session("UserCode")
                        ' Compared only with the previous ticked row, so duplicates collapse only
                        ' when they are adjacent. For example, ticked rows with sample numbers A,
                        ' A, B, A give the list A,B,A, while lsDeliveryCore still gets four
                        ' entries. The four lists are appended together so their positions stay
                        ' aligned for the later Split.
                        If strSmcSlno <> CType(_RItem.FindControl("hdnSmcSlno"), HtmlInputHidden).Value.Trim Then
                            If _OpStrSmcSlNoList <> "" Then
                                _OpStrSmcSlNoList = _OpStrSmcSlNoList & ","
                            End If
                            _OpStrSmcSlNoList = _OpStrSmcSlNoList & CType(_RItem.FindControl("hdnSmcSlno"), HtmlInputHidden).Value.Trim

                            If _OpStrBillNo <> "" Then
                                _OpStrBillNo = _OpStrBillNo & ","
                            End If
                            _OpStrBillNo = _OpStrBillNo & CType(_RItem.FindControl("hdnBillno"), HtmlInputHidden).Value.Trim

                            If _OpStrSampleTypeList <> "" Then
                                _OpStrSampleTypeList = _OpStrSampleTypeList & ","
                            End If
                            _OpStrSampleTypeList = _OpStrSampleTypeList & CType(_RItem.FindControl("hdnSampleType"), HtmlInputHidden).Value.Trim

                            If _OpStrBmcSlnoList <> "" Then
                                _OpStrBmcSlnoList = _OpStrBmcSlnoList & ","
                            End If
                            _OpStrBmcSlnoList = _OpStrBmcSlnoList & CType(_RItem.FindControl("hidBmcSlno"), HtmlInputHidden).Value.Trim



                        End If

                    End With
                    lsDeliveryCore.Add(sample)
                    ' Set after the comparison, so the next ticked row is compared with this one.
                    strSmcSlno = CType(_RItem.FindControl("hdnSmcSlno"), HtmlInputHidden).Value.Trim

                End If
            Next

            ' If nothing is ticked, the handler warns and returns before any save; Finally still
            ' re-registers pagination.
            If lsDeliveryCore.Count <= 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Please select an item ');", True)
                Exit Sub
            End If
            ' A False result is turned into an exception below, so it gets the same error message
            ' and log entry as a thrown failure.
            rtn = (New LabPortalBLL).SaveAcceptSample(lsDeliveryCore)

            If rtn = True Then
                ' Turns a,b into 'a','b' in a hidden field, which the popup script reads back
                ' through jQuery.
                hdnbslno.Value = "'" & _OpStrBmcSlnoList.Replace(",", "','") & "'"
                Dim sno As Integer = 0
                Dim strTemp As String = ""

                ' Builds one table row per sample group, using index i into the three split
                ' arrays. Row ids carry a running number from 0, so each row's print quantity
                ' (default 1), bill number and sample type can be told apart. Values are
                ' HTML-encoded before being written into attributes.
                If _OpStrSmcSlNoList <> "" Then
                    Dim strBillnoAr As String() = _OpStrBillNo.Split(",")
                    Dim strSmcSlnoAr As String() = _OpStrSmcSlNoList.Split(",")
                    Dim strSampleTypeAr As String() = _OpStrSampleTypeList.Split(",")

                    Dim i As Integer
                    For i = 0 To strSmcSlnoAr.Length - 1
                        strTemp = strTemp & "<tr><td><input type='text' id='txtsampleNo_" & CStr(sno) & "' value='" & HttpUtility.HtmlEncode(strSmcSlnoAr(i)) & "' style='border: none;width: 80%;' /> </td>" &
                                         "<td><input type='text' id='txtprintqty_" & CStr(sno) & "'style='width: 25%;' value='1' /></td>" &
                                         "<td><input type='hidden' id='hidbillno_" & CStr(sno) & "'style='width: 25%;' value='" & HttpUtility.HtmlEncode(strBillnoAr(i)) & "' /></td>" &
                                         "<td><input type='hidden' id='hidSampleType_" & CStr(sno) & "' value='" & HttpUtility.HtmlEncode(strSampleTypeAr(i)) & "' /></td></tr>"
                        sno = sno + 1
                    Next
                    tbdybarcode.InnerHtml = strTemp
                Else
                    tbdybarcode.InnerHtml = strTemp
                End If
                ' The popup and the success message are registered before FillDelivery rebinds the
                ' grid with the refreshed list.
                _genFun.RunScript(Me, "PopupBarCode($('#hdnbslno').val());", True)
                _genFun.RunScript(Me, "ShowError('Info','Sample accepted successfully ');", True)
                FillDelivery()
            Else
                Throw New Exception("Failed to save")
            End If

        Catch ex As Exception
            _genFun.RunScript(Me, "ShowError('Error','Failed to accept sample ');", True)
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        Finally
            _genFun.RunScript(Me, "SetPagination();", True)
            _genFun.RunScript(Me, "SetpaginationForDeliveredTable();", True)
        End Try
    End Sub

    ''' <summary>
    ''' First step of rejecting: collects the ticked rows and, if there are any, opens a
    ''' confirmation box. No save is made here; saving happens in btnRejectReasonSave_Click on a
    ''' later postback.
    ''' </summary>
    Protected Sub btnReject_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReject.ServerClick
        Try
            Dim lsDeliveryCore As List(Of TestDeliveryMark) = New List(Of TestDeliveryMark)
            For Each _RItem As RepeaterItem In RptDelivery.Items
                If (CType(_RItem.FindControl("ChkMark"), HtmlInputCheckBox).Checked = True) Then
                    Dim sample As TestDeliveryMark = New TestDeliveryMark()
                    With sample
                        .BMC_SLNO = CType(_RItem.FindControl("hidBmcSlno"), HtmlInputHidden).Value.Trim
                        .TSC_PDCODESUB = CType(_RItem.FindControl("hidSubPdCode"), HtmlInputHidden).Value.Trim
                        .destinationmhcode = CType(_RItem.FindControl("HidDestMHCode"), HtmlInputHidden).Value.Trim
                        .bmc_cnt = CType(_RItem.FindControl("hidBmcCnt"), HtmlInputHidden).Value.Trim
                        .pd_code = CType(_RItem.FindControl("hidPdCode"), HtmlInputHidden).Value.Trim
                        .Status = "Y"
                        .UsCode = Session("UserCode")

                    End With
                    lsDeliveryCore.Add(sample)
                End If
            Next

            If lsDeliveryCore.Count <= 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Please select an item ');", True)
                Exit Sub
            End If

            _genFun.RunScript(Me, "UserMsgBox('Do you want to reject these samples ?','Reject Samples')", False)

        Catch ex As Exception
            _genFun.RunScript(Me, "ShowError('Error','Failed to reject samples ');", True)
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Binds the cancel reason dropdown from the master list for P, with a Select entry of value 0
    ''' first. There is no Try here, so an exception propagates out of Page_Load.
    ''' </summary>
    Private Sub FillCancelReason()
        Dim _OpDt As DataTable
        Dim _clsPharmacyBLL As New PharmacyStoreBLL
        _OpDt = _clsPharmacyBLL.GetCancelReasonMaster("P")
        With CmbCancelReason
            .DataSource = _OpDt
            .DataTextField = "RSC_DESC"
            .DataValueField = "RS_CODE"
            .DataBind()
            Dim Item As New System.Web.UI.WebControls.ListItem("---Select---", "0")
            .Items.Insert(0, Item)
        End With
    End Sub

    ''' <summary>
    ''' Second step of rejecting: rebuilds the ticked rows from the posted repeater, so the checkbox
    ''' state has to survive the confirmation round trip. It saves those rows with the remark from
    ''' txtCancelRem and refreshes the grid on success.
    ''' </summary>
    Protected Sub btnRejectReasonSave_Click(sender As Object, e As EventArgs) Handles btnRejectReasonSave.Click
        Try
            Dim lsDeliveryCore As List(Of TestDeliveryMark) = New List(Of TestDeliveryMark)
            For Each _RItem As RepeaterItem In RptDelivery.Items
                If (CType(_RItem.FindControl("ChkMark"), HtmlInputCheckBox).Checked = True) Then
                    Dim sample As TestDeliveryMark = New TestDeliveryMark()
                    With sample
                        .BMC_SLNO = CType(_RItem.FindControl("hidBmcSlno"), HtmlInputHidden).Value.Trim
                        .TSC_PDCODESUB = CType(_RItem.FindControl("hidSubPdCode"), HtmlInputHidden).Value.Trim
                        .destinationmhcode = CType(_RItem.FindControl("HidDestMHCode"), HtmlInputHidden).Value.Trim
                        .bmc_cnt = CType(_RItem.FindControl("hidBmcCnt"), HtmlInputHidden).Value.Trim
                        .pd_code = CType(_RItem.FindControl("hidPdCode"), HtmlInputHidden).Value.Trim
                        .Status = "Y"
                        .UsCode = Session("UserCode")

                    End With
                    lsDeliveryCore.Add(sample)
                End If
            Next

            ' If no row is ticked by now, the handler does nothing and shows no message.
            If lsDeliveryCore.Count > 0 Then
                Dim rtn As Boolean = False
                ' Single quotes in the remark are doubled before it is passed to SaveRejectSample.
                rtn = (New LabPortalBLL).SaveRejectSample(lsDeliveryCore, txtCancelRem.Value.Replace("'", "''"))

                If rtn = True Then
                    _genFun.RunScript(Me, "ShowError('Info','Sample rejected successfully ');", True)
                    FillDelivery()
                Else
                    Throw New Exception("Failed to save")
                End If
            End If
        Catch ex As Exception
            _genFun.RunScript(Me, "ShowError('Error','Failed to reject samples ');", True)
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        Finally
            _genFun.RunScript(Me, "SetPagination();", True)
            _genFun.RunScript(Me, "SetpaginationForDeliveredTable();", True)
        End Try
    End Sub

    ''' <summary>
    ''' Reprints barcodes for already accepted samples without saving anything. It builds the same
    ''' popup table, hidden-field list and popup call as the accept handler.
    ''' </summary>
    Protected Sub btnBarcode_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBarcode.ServerClick
        Try

            Dim lsDeliveryCore As List(Of TestDeliveryMark) = New List(Of TestDeliveryMark)
            Dim _OpStrSmcSlNoList, _OpStrBillNo, _OpStrSampleTypeList, _OpStrBmcSlnoList As String

            _OpStrSmcSlNoList = ""
            _OpStrBillNo = ""
            _OpStrBmcSlnoList = ""
            _OpStrSampleTypeList = ""
            Dim strSmcSlno As String = ""
            For Each _RItem As RepeaterItem In RptDelivery.Items
                If (CType(_RItem.FindControl("ChkMark"), HtmlInputCheckBox).Checked = True) Then
                    ' The same adjacent-only grouping as in BtnDeliverd. The TestDeliveryMark
                    ' objects added here stay empty; the list only counts sample groups for the
                    ' empty-selection check below.
                    If strSmcSlno <> CType(_RItem.FindControl("hdnSmcSlno"), HtmlInputHidden).Value.Trim Then
                        Dim sample As TestDeliveryMark = New TestDeliveryMark()
                        If _OpStrSmcSlNoList <> "" Then
                            _OpStrSmcSlNoList = _OpStrSmcSlNoList & ","
                        End If
                        _OpStrSmcSlNoList = _OpStrSmcSlNoList & CType(_RItem.FindControl("hdnSmcSlno"), HtmlInputHidden).Value.Trim

                        If _OpStrBillNo <> "" Then
                            _OpStrBillNo = _OpStrBillNo & ","
                        End If
                        _OpStrBillNo = _OpStrBillNo & CType(_RItem.FindControl("hdnBillno"), HtmlInputHidden).Value.Trim

                        If _OpStrSampleTypeList <> "" Then
                            _OpStrSampleTypeList = _OpStrSampleTypeList & ","
                        End If
                        _OpStrSampleTypeList = _OpStrSampleTypeList & CType(_RItem.FindControl("hdnSampleType"), HtmlInputHidden).Value.Trim


                        If _OpStrBmcSlnoList <> "" Then
                            _OpStrBmcSlnoList = _OpStrBmcSlnoList & ","
                        End If
                        _OpStrBmcSlnoList = _OpStrBmcSlnoList & CType(_RItem.FindControl("hidBmcSlno"), HtmlInputHidden).Value.Trim

                        lsDeliveryCore.Add(sample)
                    End If

                    strSmcSlno = CType(_RItem.FindControl("hdnSmcSlno"), HtmlInputHidden).Value.Trim
                End If
            Next
            If lsDeliveryCore.Count <= 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Please select an item ');", True)
                Exit Sub
            End If

            ' Same quoting as after an accept, for example a,b becomes 'a','b'.
            hdnbslno.Value = "'" & _OpStrBmcSlnoList.Replace(",", "','") & "'"
            Dim sno As Integer = 0
            Dim strTemp As String = ""

            If _OpStrSmcSlNoList <> "" Then
                Dim strBillnoAr As String() = _OpStrBillNo.Split(",")
                Dim strSmcSlnoAr As String() = _OpStrSmcSlNoList.Split(",")
                Dim strSampleTypeAr As String() = _OpStrSampleTypeList.Split(",")

                Dim i As Integer
                ' Same row markup and id numbering as the accept handler, so both handlers produce
                ' identical tables for the popup.
                For i = 0 To strSmcSlnoAr.Length - 1
                    strTemp = strTemp & "<tr><td><input type='text' id='txtsampleNo_" & CStr(sno) & "' value='" & HttpUtility.HtmlEncode(strSmcSlnoAr(i)) & "' style='border: none;width: 80%;' /> </td>" &
                                     "<td><input type='text' id='txtprintqty_" & CStr(sno) & "'style='width: 25%;' value='1' /></td>" &
                                     "<td><input type='hidden' id='hidbillno_" & CStr(sno) & "'style='width: 25%;' value='" & HttpUtility.HtmlEncode(strBillnoAr(i)) & "' /></td>" &
                                         "<td><input type='hidden' id='hidSampleType_" & CStr(sno) & "' value='" & HttpUtility.HtmlEncode(strSampleTypeAr(i)) & "' /></td></tr>"
                    sno = sno + 1
                Next
                tbdybarcode.InnerHtml = strTemp
            Else
                tbdybarcode.InnerHtml = strTemp
            End If

            _genFun.RunScript(Me, "PopupBarCode($('#hdnbslno').val());", True)
        Catch ex As Exception
            _genFun.RunScript(Me, "ShowError('Error','Failed to Print Varcode ');", True)
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        Finally
            ' Pagination scripts are re-registered however the handler ends, including the early
            ' return when nothing is ticked.
            _genFun.RunScript(Me, "SetPagination();", True)
            _genFun.RunScript(Me, "SetpaginationForDeliveredTable();", True)
        End Try
    End Sub
End Class
