Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>
    ''' Declares no members. HospitalBLL.Retrieve takes one but reads nothing from it.
    ''' </summary>
    Public Class Criteria
    End Class
End Namespace
