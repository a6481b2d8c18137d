Imports System.Data
Imports System.Collections.Generic
Imports Cylaza.Sysatro.CAS.Core


Partial Class Indent_ConsumptionMarkingDetails
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Business-layer object for the general store; nothing shown on this page calls it.
    ''' </summary>
    Dim _StkBll As New Cylaza.Sysatro.CAS.Domain.GeneralStoreBLL
    ''' <summary>
    ''' Holds the child item rows that are bound to the repeater; FillRepeater replaces it on each
    ''' load.
    ''' </summary>
    Dim _DtList As New DataTable
    ''' <summary>
    ''' Holds the master consumption record whose first row fills the header text boxes.
    ''' </summary>
    Dim _dt As New DataTable
    ''' <summary>
    ''' Shared helper used by the save routine to send client-side popup scripts.
    ''' </summary>
    Dim _GenFun As New GenFunction

    ''' <summary>
    ''' Gives typed access to the current request's profile.
    ''' </summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Data is bound only on the first request; on postbacks the repeater is rebuilt from view
        ' state, so the checkbox states are still there when SaveConsumptionMarking reads them.
        If Not IsPostBack Then
            FillRepeater()

        End If

    End Sub

    Private Sub FillRepeater()
        Try
            Dim objDto As New HospitalDto
            Dim objBll As New Cylaza.Sysatro.CAS.Domain.HospitalBLL
            Dim objCriteria As New Criteria
            ' Request looks the key up across the query string, form, cookies and server
            ' variables; nothing is loaded unless a non-empty value is found.
            If Request("ReqNo").Length > 0 Then
                Dim ReqNo As String = Request("ReqNo")
                _DtList = New Cylaza.Sysatro.CAS.Domain.IndentBLL().GetChildDataForConsumptionMarkingBySlNo(ReqNo)

                RptChildItemDetails.DataSource = _DtList
                RptChildItemDetails.DataBind()


                For i As Integer = 0 To RptChildItemDetails.Items.Count - 1
                    ' For every row, the first record returned for default criteria supplies the
                    ' HospitalDecimal count used to format that row's MRP label, e.g. 12.5 becomes
                    ' 12.50 when the count is 2.
                    objDto = objBll.Retrieve(objCriteria)(0)
                    DirectCast(RptChildItemDetails.Items(i).FindControl("ITN_MRP"), Label).Text = FormatNumber(DirectCast(RptChildItemDetails.Items(i).FindControl("ITN_MRP"), Label).Text, objDto.HospitalDecimal)
                Next

                Dim sOutlets As String = ""
                sOutlets = CType(Session("IndentOutletCode"), String)
                Dim _sWhere As String = ""
                ' Single quotes in the number are doubled so the value stays inside the quoted
                ' literal of the extra WHERE fragment, which is limited to this consumption
                ' serial.
                _sWhere = _sWhere & " AND DEPTCONSUMPTIONMAST.DEC_SLNO = '" & ReqNo.Replace("'", "''") & "' "

                _dt = New Cylaza.Sysatro.CAS.Domain.IndentBLL().GetMasterDataForConsumptionMarking(sOutlets, _sWhere)

                ' Only the first master row fills the header; if no row is found, the header boxes
                ' keep their current values.
                If _dt.Rows.Count > 0 Then
                    txtIssuedate.Text = CStr(_dt.Rows(0)("ConsDate"))
                    txtIssueno.Text = CStr(_dt.Rows(0)("ConsNo"))
                    txtOutlet.Text = CType(_dt.Rows(0)("Outlet"), String)
                End If
            End If
        Catch ex As Exception
            Dim obj As New GenFunction
            ' Logs the method name, message and raw URL, then shows a generic error popup instead
            ' of letting the exception reach the page.
            obj.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
            obj.RunScript(Me, "ShowError('Error','Unable to load the consumption details');", True)
        End Try
    End Sub

    Protected Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        SaveConsumptionMarking()
        ' Rebinds the repeater after saving so it shows the data as reloaded from the data layer.
        FillRepeater()
    End Sub

    Private Sub ShowMessage(ByVal sMessage As String, Optional ByVal bAutoHide As Boolean = True)
        Dim objfun As GenFunction = New GenFunction()

        Dim sScript As String = ""
        If sMessage = "" Then
            sScript = "$('#divMessage').html('').hide();"
        Else
            ' The message is placed inside a single-quoted script string and written into the
            ' message div.
            sScript = "$('#divMessage').html('" & sMessage & "');$('#divMessage').show();"

            If bAutoHide Then
                ' Auto-hidden messages fade out six seconds after they are shown.
                sScript = sScript & "$('#divMessage').delay(6000).fadeOut('slow');"
            End If
        End If

        objfun.RunScript(Me, sScript, False)
    End Sub


    Private Sub SaveConsumptionMarking()

        Dim ObjList As List(Of Cylaza.Sysatro.CAS.Core.DeptIssueMarkingDto) = New List(Of Cylaza.Sysatro.CAS.Core.DeptIssueMarkingDto)
        Dim bFlag As Boolean
        Dim sStatus As String = ""
        Dim count As Integer = 0
        With RptChildItemDetails
            For i As Integer = 0 To RptChildItemDetails.Items.Count - 1
                ' Each repeater row carries its own checkbox, found by ID within that row's
                ' template.
                Dim chkitem As System.Web.UI.HtmlControls.HtmlInputCheckBox = CType(.Items(i).FindControl("chkmarkchild"), System.Web.UI.HtmlControls.HtmlInputCheckBox)

                If (chkitem.Checked = True) Then
                    count = count + 1

                    Dim objdto As New Cylaza.Sysatro.CAS.Core.DeptIssueMarkingDto

                    ' Hidden fields in the row carry the item and document keys that identify the
                    ' record to mark.
                    objdto.IT_Code = DirectCast(.Items(i).FindControl("hidItCode"), System.Web.UI.HtmlControls.HtmlInputHidden).Value
                    objdto.ITC_Doc_No = DirectCast(.Items(i).FindControl("hidDocNo"), System.Web.UI.HtmlControls.HtmlInputHidden).Value
                    objdto.ITC_Doc_Type = DirectCast(.Items(i).FindControl("hidDocType"), System.Web.UI.HtmlControls.HtmlInputHidden).Value
                    objdto.ITC_SlNo = DirectCast(.Items(i).FindControl("hidItcSlno"), System.Web.UI.HtmlControls.HtmlInputHidden).Value
                    objdto.IMC_Slno = DirectCast(.Items(i).FindControl("hidSicSlno"), System.Web.UI.HtmlControls.HtmlInputHidden).Value

                    ObjList.Add(objdto)
                End If

            Next
        End With
        If count = 0 Then
            ' When nothing is checked, a warning is shown and nothing is saved.
            _GenFun.RunScript(Me, "ShowError('Warning','Please select any medicine')", True)
        Else
            sStatus = ""
            ' The status is "Y" only when every row is checked, e.g. 5 of 5 gives "Y" and 3 of 5
            ' gives "N".
            If RptChildItemDetails.Items.Count = count Then
                sStatus = "Y"
            Else
                sStatus = "N"
            End If
            bFlag = New Cylaza.Sysatro.CAS.Domain.IndentBLL().SaveConsumptionMarkingData(ObjList, sStatus)
            If bFlag = True Then
                _GenFun.RunScript(Me, "ShowError('Info','Items marked successfully');", True)
            Else
                _GenFun.RunScript(Me, "ShowError('Warning','No Items  Marked');", True)
                ' When the save reports failure, the parent dialog script also runs after the
                ' warning.
                _GenFun.RunScript(Me, "ParentDialogShow();", False)
            End If
        End If

    End Sub

End Class
