<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ExternalSampleReceipt.aspx.vb" Inherits="LabResult_SampleDispatch" %>
<!DOCTYPE html>
<html>
<head>
    <meta charset="utf-8" />
    <title>External Sample Receipt</title>
    <link rel="stylesheet" href="node_modules/jquery-ui/dist/themes/base/jquery-ui.min.css" />
    <script src="node_modules/jquery/dist/jquery.min.js"></script>
    <script src="node_modules/jquery-ui/dist/jquery-ui.min.js"></script>
    <script src="node_modules/jsbarcode/dist/JsBarcode.all.min.js"></script>
    <style>
        body { font-family: sans-serif; font-size: 13px; }
        .grid { border-collapse: collapse; width: 100%; margin: 6px 0; }
        .grid td, .grid th { border: 1px solid #bbb; padding: 3px 5px; text-align: left; }
        .dialog { display: none; position: fixed; top: 12%; left: 25%; min-width: 360px; background: #fff; border: 1px solid #555; padding: 12px; box-shadow: 2px 2px 8px #888; }
        #divMsg { font-weight: bold; min-height: 1.2em; }
        #divMsg.Error { color: #b00; } #divMsg.Warning { color: #a60; } #divMsg.Info { color: #070; }
        .pager a { margin-right: 6px; }
        #divLabels { display: none; }
        #divLabels img { display: block; page-break-after: always; }
        @media print { body > * { display: none !important; } #divLabels { display: block !important; } }
    </style>
    <script>
        // The page's code-behind calls these through ScriptManager; each waits for the page to be ready.
        function FromDatePicker() { $(function () { $('#txtFromDate').datepicker({ dateFormat: 'dd/mm/yy' }); }); }
        function ToDatePicker() { $(function () { $('#txtToDate').datepicker({ dateFormat: 'dd/mm/yy' }); }); }
        function ShowError(type, text) { $(function () { $('#divMsg').attr('class', type).text(type + ': ' + text); }); }

        // Shows the table's rows a page at a time; rows on other pages are only hidden, so their checkboxes still post.
        function Paginate(tableId) {
            var rows = $('#' + tableId + ' > tbody > tr'), size = 10, pager = $('#' + tableId + 'Pager').empty();
            function show(page) { rows.hide().slice(page * size, (page + 1) * size).show(); }
            for (var page = 0; rows.length > size && page * size < rows.length; page++) {
                $('<a href="#"></a>').text(page + 1).data('page', page).appendTo(pager)
                    .click(function () { show($(this).data('page')); return false; });
            }
            show(0);
        }
        function SetPagination() { $(function () { Paginate('tblDelivery'); }); }
        function SetpaginationForDeliveredTable() { $(function () { Paginate('tblDeliverd'); }); }

        function PopupBarCode(bslno) { $(function () { $('#divBarcode').show(); }); }
        // One label for each print quantity of each row: the sample number as a barcode, with its text.
        function PrintBarCode() {
            var labels = $('#divLabels').empty();
            $('#tbdybarcode > tr').each(function (i) {
                var sampleNo = $('#txtsampleNo_' + i).val(), quantity = parseInt($('#txtprintqty_' + i).val(), 10) || 0;
                for (var n = 0; n < quantity; n++) { JsBarcode($('<img />').appendTo(labels)[0], sampleNo); }
            });
            window.print();
        }

        function UserMsgBox(text, title) {
            $(function () { $('#spnConfirmTitle').text(title); $('#spnConfirmText').text(text); $('#divConfirm').show(); });
        }
        function ConfirmReject(yes) { $('#divConfirm').hide(); if (yes) { $('#divReject').show(); } }
        function ReasonChanged(list) { if (list.value != '0') { $('#txtCancelRem').val(list.options[list.selectedIndex].text); } }
    </script>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="scripmanager1" runat="server" />
        <h2>External Sample Receipt</h2>
        <asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdParameter">
            <ProgressTemplate>Please wait...</ProgressTemplate>
        </asp:UpdateProgress>
        <asp:UpdatePanel ID="UpdParameter" runat="server">
            <ContentTemplate>
                <div id="divMsg"></div>
                <input type="hidden" id="hdnCancelRem" runat="server" />
                <input type="hidden" id="hidCancelRemarkParam" runat="server" />
                <input type="hidden" id="hidSearchType" runat="server" />
                <input type="hidden" id="hidBackDays" runat="server" />
                <input type="hidden" id="hdnbslno" runat="server" />
                <textarea id="txtCancelRem1" runat="server" style="display: none"></textarea>
                <div id="divDate" runat="server">
                    From <input type="text" id="txtFromDate" runat="server" autocomplete="off" />
                    To <input type="text" id="txtToDate" runat="server" autocomplete="off" />
                    Lab <select id="CmbIssueToLab" runat="server"></select>
                    <label><input type="checkbox" id="chkAccepted" runat="server" /> Accepted</label>
                    <input type="button" id="BtnSearch" runat="server" value="Search" />
                    <asp:Image ID="imgSearch" runat="server" AlternateText="" />
                </div>
                <div>
                    Patient ID <input type="text" id="txtID" runat="server" />
                    Name <input type="text" id="txtPatName" runat="server" />
                    Sample No <input type="text" id="txtsampleno" runat="server" />
                    Mobile <input type="text" id="txtmobileno" runat="server" />
                    Ref. Clinic MRN <input type="text" id="txtrefclinicmrnno" runat="server" />
                </div>
                <table id="tblDelivery" class="grid">
                    <thead>
                        <tr><th></th><th>Sample No</th><th>Patient ID</th><th>Patient Name</th><th>Mobile</th><th>Ref. Clinic MRN</th>
                            <th>Test</th><th>Sample Type</th><th>Referring Hospital</th><th>Sample Date</th></tr>
                    </thead>
                    <tbody>
                        <asp:Repeater ID="RptDelivery" runat="server">
                            <ItemTemplate>
                                <tr>
                                    <td><input type="checkbox" id="ChkMark" runat="server" />
                                        <input type="hidden" id="hidBmcSlno" runat="server" value='<%# Eval("BMC_SLNO") %>' />
                                        <input type="hidden" id="hidSubPdCode" runat="server" value='<%# Eval("TSC_PDCODESUB") %>' />
                                        <input type="hidden" id="HidDestMHCode" runat="server" value='<%# Eval("DESTINATIONMHCODE") %>' />
                                        <input type="hidden" id="hidBmcCnt" runat="server" value='<%# Eval("BMC_CNT") %>' />
                                        <input type="hidden" id="hidPdCode" runat="server" value='<%# Eval("PD_CODE") %>' />
                                        <input type="hidden" id="hdnSmcSlno" runat="server" value='<%# Eval("SMC_SLNO") %>' />
                                        <input type="hidden" id="hdnBillno" runat="server" value='<%# Eval("BILL_NO") %>' />
                                        <input type="hidden" id="hdnSampleType" runat="server" value='<%# Eval("SAMPLE_TYPE") %>' /></td>
                                    <td><%# Server.HtmlEncode(Eval("SMC_SLNO")) %></td>
                                    <td><%# Server.HtmlEncode(Eval("PATIENT_ID")) %></td>
                                    <td><%# Server.HtmlEncode(Eval("PATIENT_NAME")) %></td>
                                    <td><%# Server.HtmlEncode(Eval("MOBILE_NO")) %></td>
                                    <td><%# Server.HtmlEncode(Eval("REF_CLINIC_MRN_NO")) %></td>
                                    <td><%# Server.HtmlEncode(Eval("TEST_NAME")) %></td>
                                    <td><%# Server.HtmlEncode(Eval("SAMPLE_TYPE")) %></td>
                                    <td><%# Server.HtmlEncode(Eval("RHC_DESC")) %></td>
                                    <td><%# Server.HtmlEncode(Eval("SAMPLE_DATE")) %></td>
                                </tr>
                            </ItemTemplate>
                        </asp:Repeater>
                    </tbody>
                </table>
                <div id="tblDeliveryPager" class="pager"></div>
                <table id="tblDeliverd" class="grid">
                    <tbody>
                        <asp:Repeater ID="RptDeliverd" runat="server">
                            <ItemTemplate><tr><td><%# Server.HtmlEncode(Eval("SMC_SLNO")) %></td></tr></ItemTemplate>
                        </asp:Repeater>
                    </tbody>
                </table>
                <div id="tblDeliverdPager" class="pager"></div>
                <input type="button" id="BtnDeliverd" runat="server" value="Accept" />
                <input type="button" id="btnReject" runat="server" value="Reject" />
                <input type="button" id="btnBarcode" runat="server" value="Barcode" />

                <div id="divConfirm" class="dialog">
                    <b id="spnConfirmTitle"></b>
                    <p id="spnConfirmText"></p>
                    <input type="button" value="Yes" onclick="ConfirmReject(true);" />
                    <input type="button" value="No" onclick="ConfirmReject(false);" />
                </div>
                <div id="divReject" class="dialog">
                    <b>Reject reason</b>
                    <p><select id="CmbCancelReason" runat="server" onchange="ReasonChanged(this);"></select>
                        <input type="text" id="txtreason" runat="server" /></p>
                    <p>Remark<br /><textarea id="txtCancelRem" runat="server" rows="3" cols="40"></textarea></p>
                    <asp:Button ID="btnRejectReasonSave" runat="server" Text="Save" />
                    <input type="button" value="Cancel" onclick="$('#divReject').hide();" />
                </div>
                <div id="divBarcode" class="dialog">
                    <b>Barcode labels</b>
                    <table class="grid">
                        <thead><tr><th>Sample No</th><th>Print Qty</th><th></th><th></th></tr></thead>
                        <tbody id="tbdybarcode" runat="server"></tbody>
                    </table>
                    <input type="button" value="Print" onclick="PrintBarCode();" />
                    <input type="button" value="Close" onclick="$('#divBarcode').hide();" />
                </div>
            </ContentTemplate>
        </asp:UpdatePanel>
    </form>
    <div id="divLabels"></div>
</body>
</html>
