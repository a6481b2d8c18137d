Namespace Cylaza.Sysatro.CAS.Core
    ' One consumption line ticked for marking; IMC_Slno is the consumption's DEC_SLNO.
    Public Class DeptIssueMarkingDto
        Public Property IT_Code As String
        Public Property ITC_Doc_No As String
        Public Property ITC_Doc_Type As String
        Public Property ITC_SlNo As String
        Public Property IMC_Slno As String
    End Class
End Namespace
