Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain
Imports Xunit

''' <summary>
''' Marks lines by posting the page as a browser would, or by calling IndentBLL directly, then
''' checks the rows.
''' </summary>
Public Class MarkingTests
    <Fact>
    Public Sub SaveMarksTheTickedItems()
        Dim iSlno As Integer = AddConsumption("T1", "N", "N")
        Dim sHtml As String = Save(iSlno, 1)
        Assert.Contains("ShowError('Info','Items marked successfully')", sHtml)
        Assert.Equal("Y", Sql("SELECT DCD_MARKED FROM DEPTCONSUMPTIONDTL WHERE DEC_SLNO = @p0 AND ITC_SLNO = 2", iSlno))
        Assert.Equal("N", Status(iSlno))
        Assert.Contains("ITEM-" & iSlno & "-1", sHtml)
        Assert.DoesNotContain("ITEM-" & iSlno & "-2", sHtml)

        ' Ticking the only remaining row marks the last line, after which the status reads Y.
        Assert.Contains("ShowError('Info','Items marked successfully')", Save(iSlno, 0))
        Assert.Equal("Y", Status(iSlno))
    End Sub

    <Fact>
    Public Sub SaveWithNothingTickedWarns()
        Dim iSlno As Integer = AddConsumption("T1", "N")
        ' Posting with no box ticked gives the warning and leaves every line and the status
        ' unchanged.
        Assert.Contains("ShowError('Warning','Please select any medicine')", Save(iSlno))
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM DEPTCONSUMPTIONDTL WHERE DEC_SLNO = @p0 AND DCD_MARKED = 'Y'", iSlno))
        Assert.Equal("N", Status(iSlno))
    End Sub

    <Fact>
    Public Sub SavingAMarkedLineChangesNothing()
        ' The only line is already marked, so the update matches nothing and the method returns
        ' False before writing any status.
        Dim iSlno As Integer = AddConsumption("T1", "Y")
        Dim objDto As New DeptIssueMarkingDto With {.IMC_Slno = CStr(iSlno), .ITC_Doc_Type = "GRN", .ITC_Doc_No = "G/1", .ITC_SlNo = "1", .IT_Code = "IT1"}
        Assert.False(New IndentBLL().SaveConsumptionMarkingData(New List(Of DeptIssueMarkingDto) From {objDto}, "Y"))
        Assert.Equal("N", Status(iSlno))
    End Sub
End Class
