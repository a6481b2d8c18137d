' Declares GeneralStoreBLL in the Domain namespace; the class has no members.
Namespace Cylaza.Sysatro.CAS.Domain
    Public Class GeneralStoreBLL
    End Class
End Namespace
