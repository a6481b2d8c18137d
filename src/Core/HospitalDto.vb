Namespace Cylaza.Sysatro.CAS.Core
    Public Class HospitalDto
        ' Decimal places the hospital shows amounts with.
        Public Property HospitalDecimal As Integer
    End Class
End Namespace
