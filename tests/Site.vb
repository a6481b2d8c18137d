Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

' The site that test.sh started, and the database that src/web.config names.
Module Site
    ''' <summary>
    ''' One client serves every request, and the assembly attribute above makes the tests run one at
    ''' a time.
    ''' </summary>
    Private ReadOnly Client As New HttpClient()
    Private Const PageUrl As String = "http://127.0.0.1:8080/Indent/ConsumptionMarkingDetails.aspx"

    Function Sql(ByVal sSql As String, ByVal ParamArray args() As Object) As Object
        Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString), cmd As New NpgsqlCommand(sSql, con)
            con.Open()
            For i As Integer = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("p" & i, args(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' A new consumption of outlet sOutlet, dated 01/12/2026, with a line ITEM-<slno>-<n> (code IT<n>, MRP 12.5)
    ' for each of sMarked ("N" or "Y"); the hospital shows 3 decimal places. Returns its DEC_SLNO.
    Function AddConsumption(ByVal sOutlet As String, ByVal ParamArray sMarked() As String) As Integer
        ' Resets HOSPITALMAST to a single row holding 3 on every call, so earlier tests cannot
        ' change the decimals.
        Sql("DELETE FROM HOSPITALMAST; INSERT INTO HOSPITALMAST VALUES (3)")
        ' ON CONFLICT DO NOTHING lets several calls reuse the same outlet code.
        Sql("INSERT INTO OUTLETMAST VALUES (@p0, @p1) ON CONFLICT DO NOTHING", sOutlet, "Outlet " & sOutlet)
        ' The next serial is one more than the largest, so an empty table gives 1.
        Dim iSlno As Integer = CInt(Sql("SELECT COALESCE(MAX(DEC_SLNO), 0) + 1 FROM DEPTCONSUMPTIONMAST"))
        Sql("INSERT INTO DEPTCONSUMPTIONMAST (DEC_SLNO, DEC_NO, DEC_DATE, DEC_OUTLET) VALUES (@p0, @p1, '2026-12-01', @p2)", iSlno, "CON/" & iSlno, sOutlet)
        For i As Integer = 1 To sMarked.Length
            ' Line i gets ITC_SLNO i, code IT<i> and marking sMarked(i-1). For example,
            ' AddConsumption("T1","N","Y") on serial 5 writes ITEM-5-1 unmarked and ITEM-5-2
            ' marked.
            Sql("INSERT INTO DEPTCONSUMPTIONDTL (DEC_SLNO, ITC_DOCTYPE, ITC_DOCNO, ITC_SLNO, IT_CODE, ITC_ALIAS, ITN_MRP, DCD_MARKED) " &
                "VALUES (@p0, 'GRN', 'G/1', @p1, @p2, @p3, 12.5, @p4)", iSlno, i, "IT" & i, "ITEM-" & iSlno & "-" & i, sMarked(i - 1))
        Next
        Return iSlno
    End Function

    Function Status(ByVal iSlno As Integer) As String
        ' Reads the status column that SaveConsumptionMarkingData writes.
        Return CStr(Sql("SELECT DEC_MARKSTATUS FROM DEPTCONSUMPTIONMAST WHERE DEC_SLNO = @p0", iSlno))
    End Function

    Function GetPage(ByVal sQuery As String) As String
        ' Blocks on the async call. A non-success response makes the wait throw.
        Return Client.GetStringAsync(PageUrl & sQuery).Result
    End Function

    ' Opens the page and presses Save with the rows iTicked (0 for the first) ticked, as a browser would.
    Function Save(ByVal iSlno As Integer, ByVal ParamArray iTicked() As Integer) As String
        ' Fetches the page first so the post carries its hidden state fields and its current text
        ' values.
        Dim sHtml As String = GetPage("?ReqNo=" & iSlno)
        ' The button's name and value tell the page which control raised the postback.
        Dim fields As New List(Of KeyValuePair(Of String, String)) From {New KeyValuePair(Of String, String)("BtnSave", " Save ")}
        For Each tag As Match In Regex.Matches(sHtml, "<input[^>]*>")
            ' Returns the quoted value of the attribute, or an empty string when the tag lacks it.
            Dim Attr = Function(sName As String) Regex.Match(tag.Value, "\b" & sName & "=""([^""]*)""").Groups(1).Value
            If Attr("type") = "hidden" OrElse Attr("type") = "text" Then
                ' Values are HTML-decoded because a browser posts the decoded text.
                fields.Add(New KeyValuePair(Of String, String)(Attr("name"), WebUtility.HtmlDecode(Attr("value"))))
            End If
        Next
        ' Checkbox names end in chkmarkchild. Their order in the HTML fixes what each index in
        ' iTicked means.
        Dim boxes As MatchCollection = Regex.Matches(sHtml, "name=""([^""]*chkmarkchild)""")
        For Each i As Integer In iTicked
            ' Unticked boxes are left out, as browsers do. An index past the last box throws.
            fields.Add(New KeyValuePair(Of String, String)(boxes(i).Groups(1).Value, "on"))
        Next
        ' Posts back to the same ReqNo URL. The reply is the page as rendered after the save.
        Return Client.PostAsync(PageUrl & "?ReqNo=" & iSlno, New FormUrlEncodedContent(fields)).Result.Content.ReadAsStringAsync().Result
    End Function

    Function LogLines() As Integer
        ' Walks up from the test output folder to src/App_Data, the log that
        ' GenFunction.AddToLogFile writes.
        Dim sPath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/App_Data/ErrorLog.txt")
        ' A missing log counts as zero lines.
        Return If(File.Exists(sPath), File.ReadAllLines(sPath).Length, 0)
    End Function
End Module
