Imports Cylaza.Sysatro.CAS.Core
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>
    ''' Data access for consumption marking: it lists consumptions, lists their unmarked lines, and
    ''' marks ticked lines inside one transaction.
    ''' </summary>
    Public Class IndentBLL
        ' The consumption's lines not yet marked, in line order.
        Public Function GetChildDataForConsumptionMarkingBySlNo(ByVal sSlNo As String) As DataTable
            Return GetDataTable("SELECT ROW_NUMBER() OVER (ORDER BY ITC_SLNO, ITC_DOCNO, ITC_DOCTYPE, IT_CODE) AS Slno, ITC_ALIAS, ITC_DESC, IT_CODE, DEC_SLNO, " &
                "MCC_DESC, ITC_BATCHNO, TO_CHAR(ITD_EXPDATE, 'DD/MM/YYYY') AS ITD_EXPDATE, SIN_QTY, LOOSE_QTY, ITN_MRP, ITC_DOCTYPE, ITC_DOCNO, ITC_SLNO " &
                "FROM DEPTCONSUMPTIONDTL WHERE DEC_SLNO = @slno AND DCD_MARKED = 'N' ORDER BY Slno", New NpgsqlParameter("slno", CInt(sSlNo)))
        End Function

        ' sOutlets: outlet codes separated by commas, empty for all; sWhere: SQL appended as it is.
        Public Function GetMasterDataForConsumptionMarking(ByVal sOutlets As String, ByVal sWhere As String) As DataTable
            ' When @outlets is empty the outlet test is switched off. Otherwise DEC_OUTLET must
            ' equal one of the comma-split codes exactly, so "TA,TX" keeps outlet TA. Nothing
            ' counts as empty. sWhere follows the closing parenthesis directly, so it must start
            ' with a space and AND.
            Return GetDataTable("SELECT DEC_NO AS ConsNo, TO_CHAR(DEC_DATE, 'DD/MM/YYYY') AS ConsDate, OUT_NAME AS Outlet " &
                "FROM DEPTCONSUMPTIONMAST JOIN OUTLETMAST ON OUT_CODE = DEC_OUTLET " &
                "WHERE (@outlets = '' OR DEC_OUTLET = ANY(STRING_TO_ARRAY(@outlets, ',')))" & sWhere, New NpgsqlParameter("outlets", If(sOutlets, "")))
        End Function

        ' Marks the listed lines that are still unmarked and sets their consumption's status; False when none was.
        Public Function SaveConsumptionMarkingData(ByVal ObjList As List(Of DeptIssueMarkingDto), ByVal sStatus As String) As Boolean
            ' The connection and the transaction are disposed together, so leaving without Commit
            ' rolls everything back. That happens on the early False return or on any exception.
            Using con As NpgsqlConnection = OpenConnection(), tran As NpgsqlTransaction = con.BeginTransaction()
                Dim iMarked As Integer = 0
                For Each objDto As DeptIssueMarkingDto In ObjList
                    ' The DCD_MARKED = 'N' condition makes an already marked or unknown line match
                    ' nothing, so it adds 0 to iMarked.
                    iMarked += Execute(tran, "UPDATE DEPTCONSUMPTIONDTL SET DCD_MARKED = 'Y' WHERE DEC_SLNO = @slno AND ITC_DOCTYPE = @doctype " &
                        "AND ITC_DOCNO = @docno AND ITC_SLNO = @itcslno AND IT_CODE = @itcode AND DCD_MARKED = 'N'",
                        New NpgsqlParameter("slno", CInt(objDto.IMC_Slno)), New NpgsqlParameter("doctype", objDto.ITC_Doc_Type),
                        New NpgsqlParameter("docno", objDto.ITC_Doc_No), New NpgsqlParameter("itcslno", CInt(objDto.ITC_SlNo)),
                        New NpgsqlParameter("itcode", objDto.IT_Code))
                Next
                ' Returning here skips Commit, so no consumption's status changes when nothing was
                ' newly marked.
                If iMarked = 0 Then Return False
                ' Once any line was marked, the status is written for each distinct consumption in
                ' the list, even one whose own lines matched nothing.
                For Each sSlNo As String In ObjList.Select(Function(objDto) objDto.IMC_Slno).Distinct()
                    Execute(tran, "UPDATE DEPTCONSUMPTIONMAST SET DEC_MARKSTATUS = @status WHERE DEC_SLNO = @slno",
                        New NpgsqlParameter("status", sStatus), New NpgsqlParameter("slno", CInt(sSlNo)))
                Next
                tran.Commit()
                Return True
            End Using
        End Function
    End Class
End Namespace
