Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>One checked sample row of the page, keyed as the lab sample table is, with the mark to save.</summary>
    Public Class TestDeliveryMark
        Public Property BMC_SLNO As String
        Public Property TSC_PDCODESUB As String
        Public Property destinationmhcode As String
        Public Property bmc_cnt As String
        Public Property pd_code As String
        Public Property Status As String
        Public Property UsCode As String
    End Class
End Namespace
