Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>One diet request as the page fills it for Save, StopRequest.</summary>
    Public Class DietRequestDto
        Public Property Pt_NO As String
        ''' <summary>
        ''' Save stores this as do_code and StopRequest stores it as stop_docode, so the one field
        ''' names both the requesting and the stopping doctor.
        ''' </summary>
        Public Property DO_CODE As String
        Public Property REQ_USCODE As String
        Public Property IP_NO As String
        Public Property MHCODE As String
        Public Property DRC_REQREMARK As String
        ''' <summary>
        ''' Only StopRequest reads this, matching it against drc_slno cast to text.
        ''' </summary>
        Public Property DRC_SLNO As String
        Public Property STOP_REMARK As String
        Public Property DRD_REQDATE As Date
        Public Property DRD_STARTDATE As Date
        Public Property STOP_DATE As Date
    End Class
End Namespace
