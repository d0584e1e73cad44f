Imports Cylaza.Mediware.CAS.Domain
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    Public Class LabPortalBLL

        ''' <summary>All reference hospitals ordered by description when code is empty, else that one.</summary>
        Public Function GetReferenceHospital(ByVal code As String) As DataTable
            Return GetTable("SELECT rh_code AS ""RH_CODE"", rhc_desc AS ""RHC_DESC"" FROM reference_hospital WHERE @code = '' OR rh_code = @code ORDER BY rhc_desc", "code", code)
        End Function

        ''' <summary>
        ''' The samples of hoCode dated from fromDate through the whole of toDate, pending ("N") or
        ''' accepted ("Y"); an empty filter is ignored. Rows of one sample number stand together.
        ''' </summary>
        Public Function GetLabPendingReceiptDetails(ByVal fromDate As Date, ByVal toDate As Date, ByVal destinationMhCode As String, ByVal hoCode As String,
                                                    ByVal lab As String, ByVal patientId As String, ByVal patientName As String, ByVal sampleNo As String,
                                                    ByVal mobileNo As String, ByVal refClinicMrnNo As String, ByVal isAcceptSearch As String) As DataTable
            Return GetTable("SELECT s.bmc_slno AS ""BMC_SLNO"", s.bmc_cnt AS ""BMC_CNT"", s.pd_code AS ""PD_CODE"", s.tsc_pdcodesub AS ""TSC_PDCODESUB"", " &
                            "s.destinationmhcode AS ""DESTINATIONMHCODE"", s.smc_slno AS ""SMC_SLNO"", s.bill_no AS ""BILL_NO"", s.sample_type AS ""SAMPLE_TYPE"", " &
                            "s.patient_id AS ""PATIENT_ID"", s.patient_name AS ""PATIENT_NAME"", s.mobile_no AS ""MOBILE_NO"", s.ref_clinic_mrn_no AS ""REF_CLINIC_MRN_NO"", " &
                            "s.test_name AS ""TEST_NAME"", r.rhc_desc AS ""RHC_DESC"", to_char(s.sample_date, 'DD/MM/YYYY HH24:MI') AS ""SAMPLE_DATE"" " &
                            "FROM lab_sample s JOIN reference_hospital r ON r.rh_code = s.rh_code " &
                            "WHERE s.ho_code = @ho AND s.sample_date >= @from AND s.sample_date < @to " &
                            "AND (@dest = '' OR s.destinationmhcode = @dest) AND (@lab = '' OR s.rh_code = @lab) " &
                            "AND (@pid = '' OR s.patient_id = @pid) AND (@name = '' OR strpos(lower(s.patient_name), lower(@name)) > 0) " &
                            "AND (@sno = '' OR s.smc_slno = @sno) AND (@mobile = '' OR s.mobile_no = @mobile) AND (@mrn = '' OR s.ref_clinic_mrn_no = @mrn) " &
                            "AND CASE WHEN @accepted = 'Y' THEN s.accept_status IS NOT NULL ELSE s.accept_status IS NULL AND s.reject_status IS NULL END " &
                            "ORDER BY s.smc_slno, s.bmc_slno",
                            "ho", hoCode, "from", fromDate.Date, "to", toDate.Date.AddDays(1), "dest", destinationMhCode, "lab", lab, "pid", patientId,
                            "name", patientName, "sno", sampleNo, "mobile", mobileNo, "mrn", refClinicMrnNo, "accepted", isAcceptSearch)
        End Function

        ''' <summary>Marks every item's pending sample accepted; saves none and returns False when one is not pending.</summary>
        Public Function SaveAcceptSample(ByVal items As List(Of TestDeliveryMark)) As Boolean
            Return SaveMarks(items, "accept_status = @status, accept_by = @user, accept_on = now()", "")
        End Function

        ''' <summary>
        ''' Marks every item's pending sample rejected with the remark, all or none. The page doubles the
        ''' remark's single quotes; the remark is bound as a parameter, so they are undoubled to store it as typed.
        ''' </summary>
        Public Function SaveRejectSample(ByVal items As List(Of TestDeliveryMark), ByVal remark As String) As Boolean
            Return SaveMarks(items, "reject_status = @status, reject_by = @user, reject_on = now(), reject_remark = @remark", remark.Replace("''", "'"))
        End Function

        Private Function SaveMarks(ByVal items As List(Of TestDeliveryMark), ByVal setColumns As String, ByVal remark As String) As Boolean
            Using connection As NpgsqlConnection = OpenConnection(), transaction As NpgsqlTransaction = connection.BeginTransaction()
                For Each item As TestDeliveryMark In items
                    Dim command As NpgsqlCommand = NewCommand(connection, "UPDATE lab_sample SET " & setColumns &
                        " WHERE bmc_slno = @bmc AND bmc_cnt = @cnt AND pd_code = @pd AND tsc_pdcodesub = @sub AND destinationmhcode = @dest" &
                        " AND accept_status IS NULL AND reject_status IS NULL",
                        "status", item.Status, "user", item.UsCode, "remark", remark, "bmc", item.BMC_SLNO, "cnt", item.bmc_cnt,
                        "pd", item.pd_code, "sub", item.TSC_PDCODESUB, "dest", item.destinationmhcode)
                    If command.ExecuteNonQuery() = 0 Then
                        transaction.Rollback()
                        Return False
                    End If
                Next
                transaction.Commit()
            End Using
            Return True
        End Function
    End Class
End Namespace
