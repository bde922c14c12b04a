Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain

Partial Class EMR_DietRequest
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Dim objDb As New GenFunction
            objDb.CheckSession()
            LoadData()
        End If
    End Sub
    ''' <summary>
    ''' Scripts run inline by default; with addScriptTag set they are wrapped in a jQuery
    ''' document-ready handler so they wait for the page to load.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If (addScriptTag) Then
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ' ScriptManager skips a block whose type and key were already registered, so the key joins
        ' a timestamp with a random number to let several scripts from one request all be emitted.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), (DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500)), Script, True)
    End Sub
    Protected Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        Me.Save()
    End Sub
    ''' <summary>
    ''' Builds the request from the query string (patient, doctor, inpatient number), the session
    ''' (user and hospital codes) and the form fields, then hands it to the business layer and
    ''' signals the outcome to the browser.
    ''' </summary>
    Private Function Save() As Boolean
        Dim DF As New DietRequestDto
        Dim Reqrev As DietRequestBLL
        Dim objfun As New GenFunction
        Reqrev = New DietRequestBLL
        Dim IsValid = True
        Try
            DF.Pt_NO = Request("Pt_No")
            DF.DO_CODE = Request("DoCode")
            DF.REQ_USCODE = Session("UserCode")
            DF.IP_NO = Request("IpNo")
            DF.MHCODE = Session("HoCode")
            DF.DRC_REQREMARK = txtremark.Value
            ' ConvertToDate is given the dd/MM/yyyy text and the DTO's date field to fill, for
            ' example "05/03/2024" meaning 5 March.
            objfun.ConvertToDate(txtrequestedDate.Value, DF.DRD_REQDATE, "dd/MM/yyyy")
            objfun.ConvertToDate(txtstartDate.Value, DF.DRD_STARTDATE, "dd/MM/yyyy")
            If Reqrev.Save(DF) Then
                RunScript("ShowSuccess();cleardata();")
                ' Page_Load only loads on the first request, so the history list is rebound here
                ' to show the new entry.
                LoadData()
                Return True
            Else
                RunScript("ShowError('Error','Failed to Save Diet Request');")
                Return True
            End If
        Catch ex As Exception
            objfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod.Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Failed to Save Diet Request');")
            Return False
        Finally
            ' Because this runs in Finally, the save button is re-enabled after success, rejection
            ' or an exception.
            RunScript("$('#btSave').removeAttr('disabled');")
        End Try
    End Function
    ''' <summary>
    ''' Reads the patient's requests using the same query-string keys that Save uses, so the list
    ''' matches what was just saved.
    ''' </summary>
    Private Function LoadData(Optional ByVal DeptCode As String = "") As Boolean

        Dim Dt As New DataTable
        Dim Regrev As New DietRequestBLL()
        Dt = Regrev.GetRequestByPatient(Request("IpNo"), Request("Pt_No"), Request("DoCode"))
        If Dt.Rows.Count > 0 Then
            Me.DivRightSelected.Visible = True
            ' Sorting on REQDATE descending puts the newest request first.
            rptPreviousPresc.DataSource = New DataView(Dt, "", "REQDATE DESC", DataViewRowState.CurrentRows)
            rptPreviousPresc.DataBind()
        Else
            rptPreviousPresc.DataSource = ""
            rptPreviousPresc.DataBind()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Stops the request whose serial number ItemCommand put in hdnreqslno. The stop date is
    ''' checked before the remark, so if both are empty only the date error is shown.
    ''' </summary>
    Protected Sub btnstop_ServerClick(sender As Object, e As EventArgs) Handles btnstop.ServerClick
        If txtstopDate.Value <> "" Then
            If txtstopremark.Value <> "" Then
                Dim DF As New DietRequestDto
                Dim Reqrev As DietRequestBLL
                Dim objfun As New GenFunction
                Reqrev = New DietRequestBLL
                DF.DO_CODE = Request("DoCode")
                DF.DRC_SLNO = hdnreqslno.Value.Trim
                objfun.ConvertToDate(txtstopDate.Value, DF.STOP_DATE, "dd/MM/yyyy")
                DF.STOP_REMARK = txtstopremark.Value.Trim
                If Reqrev.StopRequest(DF) Then
                    RunScript("ShowSuccess();cleardata();")
                    LoadData()
                Else
                    RunScript("ShowError('Error','Failed to Save Diet Stop Request');")
                End If
            Else
                RunScript("ShowError('Error','Stop Diet Remark Missing');")
                ' The stop panel is reopened so the user can correct the input without picking the
                ' row again.
                RunScript("stopdateset();$('#divstoprequest').show();$('#txtstopremark').focus();")
            End If
        Else
            RunScript("ShowError('Error','Enter Stop Diet Date');")
            RunScript("stopdateset();$('#divstoprequest').show();")
        End If
    End Sub
    ''' <summary>
    ''' Sets which action buttons each data row shows, based on its hidden request type: Y hides
    ''' delete, R and S hide both delete and stop, N hides stop, and any other value leaves both
    ''' visible.
    ''' </summary>
    Protected Sub rptPreviousPresc_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles rptPreviousPresc.ItemDataBound
        Dim hidden As New System.Web.UI.HtmlControls.HtmlInputHidden
        Dim Cancelhid As New System.Web.UI.HtmlControls.HtmlInputHidden
        Dim reqtype As New System.Web.UI.HtmlControls.HtmlInputHidden
        Dim Rreason As New System.Web.UI.HtmlControls.HtmlInputHidden
        Dim TRVal As New System.Web.UI.HtmlControls.HtmlTableRow
        Dim FE As ForEventControls
        FE = New ForEventControls
        ' Header, footer and separator items hold none of these controls, so only Item and
        ' AlternatingItem rows are handled.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim lblRequest As Label = e.Item.FindControl("lblVisitType")
            reqtype = DirectCast(e.Item.FindControl("hdnreqtype"), HtmlInputHidden)
            'cancelled By Dr
            If reqtype.Value.ToUpper = "Y" Then
                TRVal = DirectCast(e.Item.FindControl("trRow"), HtmlTableRow)
                DirectCast(e.Item.FindControl("btnDel"), ImageButton).Visible = False
            ElseIf reqtype.Value.ToUpper = "R" Then
                TRVal = DirectCast(e.Item.FindControl("trRow"), HtmlTableRow)
                DirectCast(e.Item.FindControl("btnDel"), ImageButton).Visible = False
                DirectCast(e.Item.FindControl("btnstop"), ImageButton).Visible = False
            ElseIf reqtype.Value.ToUpper = "N" Then
                TRVal = DirectCast(e.Item.FindControl("trRow"), HtmlTableRow)
                DirectCast(e.Item.FindControl("btnstop"), ImageButton).Visible = False
            ElseIf reqtype.Value.ToUpper = "S" Then
                TRVal = DirectCast(e.Item.FindControl("trRow"), HtmlTableRow)
                DirectCast(e.Item.FindControl("btnDel"), ImageButton).Visible = False
                DirectCast(e.Item.FindControl("btnstop"), ImageButton).Visible = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Row buttons do not act directly. Each one saves the row's serial number in a hidden field
    ''' that survives the next postback, then runs a client script that leads to the matching server
    ''' button.
    ''' </summary>
    Protected Sub rptPreviousPresc_ItemCommand(ByVal source As Object, e As RepeaterCommandEventArgs) Handles rptPreviousPresc.ItemCommand
        If e.CommandName = "DelRow" Then
            Dim RequestSlnoDel As String = e.CommandArgument
            hdncandrcslno.Value = RequestSlnoDel
            Dim objgen As New GenFunction
            ' The client CancelRequest function leads to btncancelreq, which reads hdncandrcslno.
            objgen.RunScript(Me, "CancelRequest();", True)

        ElseIf e.CommandName = "StopReq" Then
            hdnreqslno.Value = e.CommandArgument
            ' Opens the stop panel; btnstop then reads the serial number stored in hdnreqslno.
            RunScript("stopdateset();$('#divstoprequest').show();")

        End If

    End Sub
    Protected Sub btncancelreq_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btncancelreq.ServerClick
        Dim reqnew As New DietRequestBLL()
        ' Deletes the request using the serial number that the DelRow command stored in
        ' hdncandrcslno on the earlier postback.
        If reqnew.DeleteRequest(hdncandrcslno.Value.Trim) Then
            RunScript("ShowSuccess();cleardata();")
            LoadData()
        Else
            RunScript("ShowError('Error','Failed to Cancel the Request');")
        End If
    End Sub
    Private Class ForEventControls
        Public Property ConvertCancelImgBtn As ImageButton
    End Class
End Class
