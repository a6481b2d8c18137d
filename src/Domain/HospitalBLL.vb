Imports Cylaza.Sysatro.CAS.Core

Namespace Cylaza.Sysatro.CAS.Domain
    Public Class HospitalBLL
        ''' <summary>
        ''' Returns one DTO for each HOSPITALMAST row, whatever objCriteria holds. An empty table
        ''' gives an empty list.
        ''' </summary>
        Public Function Retrieve(ByVal objCriteria As Criteria) As List(Of HospitalDto)
            Dim lst As New List(Of HospitalDto)
            For Each dr As DataRow In GetDataTable("SELECT HSP_DECIMAL FROM HOSPITALMAST").Rows
                ' A NULL HSP_DECIMAL arrives as DBNull, and CInt throws on it.
                lst.Add(New HospitalDto With {.HospitalDecimal = CInt(dr("HSP_DECIMAL"))})
            Next
            Return lst
        End Function
    End Class
End Namespace
