Namespace Cylaza.Mediware.CAS.Core
    Public Class PharmacyStoreBLL

        ''' <summary>The reject reasons of one type, ordered by description.</summary>
        Public Function GetCancelReasonMaster(ByVal reasonType As String) As DataTable
            Return GetTable("SELECT rs_code AS ""RS_CODE"", rsc_desc AS ""RSC_DESC"" FROM reject_reason WHERE rs_type = @type ORDER BY rsc_desc", "type", reasonType)
        End Function
    End Class
End Namespace
