Imports System.Text.RegularExpressions
Imports Cylaza.Sysatro.CAS.Domain
Imports Xunit

''' <summary>
''' Requests ConsumptionMarkingDetails.aspx over HTTP and calls IndentBLL directly, both against the
''' test database.
''' </summary>
Public Class ConsumptionDetailsTests
    <Fact>
    Public Sub ShowsTheConsumptionAndItsUnmarkedItems()
        ' Three lines, the third already marked, so only the first two should render.
        Dim iSlno As Integer = AddConsumption("T1", "N", "N", "Y")
        Dim sHtml As String = GetPage("?ReqNo=" & iSlno)
        Assert.Contains("value=""CON/" & iSlno & """", sHtml)
        Assert.Contains("value=""01/12/2026""", sHtml)
        Assert.Contains("value=""Outlet T1""", sHtml)
        Assert.Contains("ITEM-" & iSlno & "-1", sHtml)
        Assert.Contains("ITEM-" & iSlno & "-2", sHtml)
        Assert.DoesNotContain("ITEM-" & iSlno & "-3", sHtml)
        ' One checkbox for each unmarked line.
        Assert.Equal(2, Regex.Matches(sHtml, "type=""checkbox""").Count)
        ' The MRP of 12.5 shows with three decimals because AddConsumption puts 3 into
        ' HOSPITALMAST.
        Assert.Equal(2, Regex.Matches(sHtml, ">12\.500<").Count)
    End Sub

    <Fact>
    Public Sub WithoutReqNoShowsTheEmptyPageAndLogs()
        Dim iBefore As Integer = LogLines()
        ' Without ReqNo the page must still render its Save button, show no lines, and add exactly
        ' one log line.
        Dim sHtml As String = GetPage("")
        Assert.Contains("id=""BtnSave""", sHtml)
        Assert.DoesNotContain("type=""checkbox""", sHtml)
        Assert.Equal(iBefore + 1, LogLines())
    End Sub

    <Fact>
    Public Sub MasterDataKeepsTheListedOutletsOnly()
        ' The IN list confines both queries to the two new consumptions, whatever other rows the
        ' database holds.
        Dim sWhere As String = " AND DEPTCONSUMPTIONMAST.DEC_SLNO IN (" & AddConsumption("TA", "N") & "," & AddConsumption("TB", "N") & ")"
        ' TX matches no new consumption, so only TA remains.
        Dim dt As DataTable = New IndentBLL().GetMasterDataForConsumptionMarking("TA,TX", sWhere)
        Assert.Equal("Outlet TA", Assert.Single(dt.Rows)("Outlet"))
        ' An empty outlet list switches the outlet filter off, so both rows return.
        Assert.Equal(2, New IndentBLL().GetMasterDataForConsumptionMarking("", sWhere).Rows.Count)
    End Sub
End Class
