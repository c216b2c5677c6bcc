' Builds and drives a care-entry page for lines and tubes on a patient. Create_PeripheralLine
' turns headline rows from LinesAndTubesCareBLL into an HTML table of inputs inside DivFormView.
' ddlActivity_SelectedIndexChanged checks the history before a monitoring, discontinuation or
' removal entry is allowed, and either reloads the insert form or shows the controls for the
' chosen activity. DisplayNodeSelection then highlights the current node in TV_Forms. The methods
' share state through hidden fields that survive postbacks, mainly hidSelectedNode, hidInsertSlno
' and hidLcnSlno. Each method logs its exceptions through _genFun and swallows them, so the page
' still renders after a failure.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web
Imports System.Web.UI.HtmlControls
Imports System.Web.Script.Serialization
Imports System.Text
Imports Cylaza.Sysatro.CAS.Domain

Partial Public Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Helper used for two jobs here: writing exceptions to the log file and sending client script
    ''' such as the ShowError warnings.
    ''' </summary>
    Dim _genFun As GenFunction

    ''' <summary>
    ''' Tree of care forms; node values are the codes compared against hidSelectedNode, such as PL
    ''' or CVL, and they are searched at most one level deep.
    ''' </summary>
    Protected WithEvents TV_Forms As Global.System.Web.UI.WebControls.TreeView
    ''' <summary>
    ''' Activity codes tested in this class are I, A, M, D and R; SelectedItem.Text feeds the
    ''' headline lookup and SelectedValue drives the history check.
    ''' </summary>
    Protected WithEvents ddlActivity As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DivFormView As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' A non-empty value is required before the history check runs, so an entry with no line record
    ''' skips it.
    ''' </summary>
    Protected WithEvents hidLcnSlno As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' Emptied at the start of every activity change, and again for new records once the form is
    ''' loaded.
    ''' </summary>
    Protected WithEvents hidFormSlno As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' Passed to LoadForms whenever the insert form has to be rebuilt.
    ''' </summary>
    Protected WithEvents hidInsertSlno As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' When it holds "N", hidFormSlno is cleared after the form loads.
    ''' </summary>
    Protected WithEvents hidNewMode As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' Code of the selected tree node; it picks the form, the activity reset target and the node to
    ''' highlight.
    ''' </summary>
    Protected WithEvents hidSelectedNode As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' Text of the selected node, sent with the activity text to fetch the headlines.
    ''' </summary>
    Protected WithEvents hidSelectedText As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress
    Protected WithEvents hidLoadSignficdata As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Panel1 As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents LinesAndTubesCare As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents divSearch As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents btn_Search As Global.System.Web.UI.WebControls.Button
    Protected WithEvents rptr_History As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents btNew As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnReload As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnCancel As Global.System.Web.UI.HtmlControls.HtmlInputButton

    ''' <summary>
    ''' Renders one table row per headline returned for the selected node text and activity text.
    ''' The left cell shows LTC_SUBDESC, and the right cell gets a fixed set of inputs picked by
    ''' exact text match. Unmatched descriptions get an empty cell. The element ids are fixed
    ''' strings, so client script can find them.
    ''' </summary>
    Public Sub Create_PeripheralLine()

        ''************************************* Creates Left Headlines *************************************
        Dim FormBuild As New StringBuilder()
        Dim l_Dt_tab As New DataTable
        Dim _LnTbl As New LinesAndTubesCareBLL

        Try
            FormBuild.Append("")
            ' Cleared before the lookup, so an empty result or an exception leaves no stale form
            ' from the last render.
            DivFormView.InnerHtml = ""
            ' Uses the displayed text of the activity, not its value; if nothing is selected,
            ' SelectedItem is Nothing and the exception goes to the catch block.
            l_Dt_tab = _LnTbl.GetLeftHeadlines(hidSelectedText.Value, ddlActivity.SelectedItem.Text)
            If l_Dt_tab.Rows.Count > 0 Then
                ' Fixed layout with collapsed borders keeps the 20% label column steady whatever
                ' the inputs contain.
                FormBuild.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")
                For Each dr As DataRow In l_Dt_tab.Rows
                    FormBuild.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" & dr("LTC_SUBDESC").ToString & "</td>")
                    FormBuild.AppendLine("<td style='padding:5px;'>")

                    If dr("LTC_SUBDESC").ToString = "Activity date and time" Then
                        ' Pre-filled with the server's current time and made readonly, so the user
                        ' cannot change it. The format includes seconds, so 14:05:09 shows as
                        ' 02:05:09 PM.
                        FormBuild.AppendLine("<input type='Text' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' value='" & DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt") & "' class='txtBox' readonly>")
                    ElseIf dr("LTC_SUBDESC").ToString = "Activity done by" Then
                        ' Text box paired with the hidden hdn_Nurse below. The runat attributes
                        ' are only text here, because markup set through InnerHtml is not turned
                        ' into server controls.
                        FormBuild.AppendLine("<input type='Text' id='txt_PerformBy' name='txt_Nurse' class='txtBox' runat='server'>")
                        FormBuild.AppendLine("<input id='hdn_Nurse' type='hidden' name='hidn_Nurse' runat='server'/>")
                    ElseIf dr("LTC_SUBDESC").ToString = "Site" Then
                        ' Eleven checkboxes, not radios, so several sites can be ticked; each
                        ' label is 30% wide, so up to three fit on a line.
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='Hand' id='chk_Hand' style='margin-right:5px; '>Hand</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='Fore arm' id='chk_ForeArm' style='margin-right:5px; '>Fore arm</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='Antecubital' id='chk_Antecubital' style='margin-right:5px; '>Antecubital</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='Upper arm' id='chk_UpArm' style='margin-right:5px; '>Upper arm</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='Foot' id='chk_Foot' style='margin-right:5px; '>Foot</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='Scalp' id='chk_Scalp' style='margin-right:5px; '>Scalp</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='Digital' id='chk_Digital' style='margin-right:5px; '>Digital</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='Thumb' id='chk_Thumb' style='margin-right:5px; '>Thumb</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='EJV' id='chk_EJV' style='margin-right:5px; '>EJV</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='Left subclavian' id='chk_LeftSubclavian' style='margin-right:5px; '>Left subclavian</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='Leg' id='chk_Leg' style='margin-right:5px; '>Leg</label>")
                    ElseIf dr("LTC_SUBDESC").ToString = "Laterality" Then
                        ' Right and Left are both checkboxes, so both can be ticked together.
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='Right' id='chk_Right' style='margin-right:5px; '>Right</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='Left' id='chk_Left' style='margin-right:5px; '>Left</label>")
                    ElseIf dr("LTC_SUBDESC").ToString = "Gauge" Then
                        ' Seven gauge options at 12% width each, so they fit on one line (7 × 12%
                        ' = 84%).
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='G 14' id='chk_G14' style='margin-right:5px; '>G 14</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='G 16' id='chk_G16' style='margin-right:5px; '>G 16</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='G 18' id='chk_G18' style='margin-right:5px; '>G 18</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='G 20' id='chk_G20' style='margin-right:5px; '>G 20</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='G 22' id='chk_G22' style='margin-right:5px; '>G 22</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='G 24' id='chk_G24' style='margin-right:5px; '>G 24</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='G 26' id='chk_G26' style='margin-right:5px; '>G 26</label>")
                    ElseIf dr("LTC_SUBDESC").ToString = "Site assessment for Phlebitis" Then
                        ' The six radios share the name Site_Assess, so only one score from 0 to 5
                        ' can be chosen, and its value is the number itself.
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        FormBuild.AppendLine("<input type='radio' id='rad_0' name='Site_Assess' value='0' style='margin-right:5px;'>0 Healthy and Intact</label><br>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        FormBuild.AppendLine("<input type='radio' id='rad_1' name='Site_Assess' value='1' style='margin-right:5px;'>1 Slight pain or Redness</label><br>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        FormBuild.AppendLine("<input type='radio' id='rad_2' name='Site_Assess' value='2' style='margin-right:5px;'>2 Pale, Erythema, Swelling ")
                        FormBuild.AppendLine("(Any two of the Signs)</label><br>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        FormBuild.AppendLine("<input type='radio' id='rad_3' name='Site_Assess' value='3' style='margin-right:5px;'>3 Pale, Erythema, Swelling, Induration ")
                        FormBuild.AppendLine("(All of the 3 Signs)</label><br>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        FormBuild.AppendLine("<input type='radio' id='rad_4' name='Site_Assess' value='4' style='margin-right:5px;'>4 Pale, Erythema, Swelling, Induration, ")
                        FormBuild.AppendLine("Palpable Venous Cord (All of the 3 Signs)</label><br>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        FormBuild.AppendLine("<input type='radio' id='rad_5' name='Site_Assess' value='5' style='margin-right:5px;'>5 Pale, Erythema, Swelling, Induration, ")
                        FormBuild.AppendLine("Palpable Venous Cord, Pyrexia (All of the 3 Signs)</label><br><br>")
                        ' After the score scale, separate checkboxes record line problems, with
                        ' short codes as values: L, PO, K and AR.
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width: 20%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='L' id='chk_Leak' style='margin-right:5px; '>Leaking</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width: 25%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='PO' id='chk_PO' style='margin-right:5px; '>Partially Out</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width: 20%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='K' id='chk_Kinked' style='margin-right:5px; '>Kinked</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width: 30%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='AR' id='chk_AR' style='margin-right:5px; '>Accidental Removal</label>")
                    ElseIf dr("LTC_SUBDESC").ToString = "VIP Score" Then
                        ' Disabled and left empty here; browsers do not submit disabled inputs, so
                        ' any score shown in it has to be read by script.
                        FormBuild.AppendLine("<input type='Text' id='txt_VIPScore' class='txtBox' disabled>")
                    ElseIf dr("LTC_SUBDESC").ToString = "Site/Canula Care" Then
                        ' The care actions store short codes as values. Labels at 50% and 49% with
                        ' a br after each pair give two per line across four lines.
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='LFP' id='chk_FLP' style='margin-right:5px; '>Line Flushed & Patent</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='TDA' id='chk_TDA' style='margin-right:5px; '>Transparent Dressing Applied</label><br>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='DC' id='chk_DC' style='margin-right:5px; '>Dressing Changed</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='CR' id='chk_CR' style='margin-right:5px; '>Cannula Removed</label><br>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='HA' id='chk_HA' style='margin-right:5px; '>Hemostasis Achieved</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='BAA' id='chk_BAA' style='margin-right:5px; '>Band Aid Applied</label><br>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='DDI' id='chk_DDI' style='margin-right:5px; '>Dressing Dry and Intact</label>")
                        FormBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        FormBuild.AppendLine("<input type='checkbox' value='PLPR' id='chk_PLPR' style='margin-right:5px; '>Pressure limits in the pumps reset</label>")
                    ElseIf dr("LTC_SUBDESC").ToString = "Others" Then
                        ' Free-text box for anything the fixed options do not cover.
                        FormBuild.AppendLine("<textarea id='txt_Others' name='txt_Other' rows='4' cols='90' style='max-width:98%;'></textarea>")
                    End If
                    ' Closed for every row, including rows whose description matched no branch, so
                    ' the table stays well-formed.
                    FormBuild.AppendLine("</td>")
                    FormBuild.AppendLine("</tr>")
                Next
                FormBuild.AppendLine("</table>")
                ' Only assigned when rows exist; with none, the div stays empty from the earlier
                ' clear.
                DivFormView.InnerHtml = FormBuild.ToString
            End If
        Catch ex As Exception
            ' Logs the method name, message, raw URL and source, and does not rethrow.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception Name: " + ex.Message + " Exception Path : " + Request.RawUrl + " Exception Source : " + ex.Source + "", ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Runs when the activity changes. For M, D or R on an existing line, a past record of that
    ''' activity blocks it: a warning shows, the dropdown resets and the insert form reloads.
    ''' Otherwise the form for the new activity is shown.
    ''' </summary>
    Protected Sub ddlActivity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlActivity.SelectedIndexChanged
        Try
            Dim _LnTbl As New LinesAndTubesCareBLL
            Dim _HistoryCount As Integer = 0
            ' Cleared first, so a comparison key from the last activity never carries over.
            hidFormSlno.Value = ""

            If ddlActivity.SelectedValue <> "I" And ddlActivity.SelectedValue <> "A" And hidLcnSlno.Value <> "" Then
                ' Sends the node code, the patient, admission and doctor values from the request,
                ' the flag "Y", the line serial and the activity code; any count above zero counts
                ' as already done.
                _HistoryCount = _LnTbl.GetHistoryCount(hidSelectedNode.Value, Request("Pt_No"), Request("IpNo"), Request("DoCode"), "Y", hidLcnSlno.Value, ddlActivity.SelectedValue)
                If _HistoryCount > 0 Then
                    ' Picks the warning text by code; any other code still resets, but with no
                    ' message.
                    If ddlActivity.SelectedValue = "M" Then
                        _genFun.RunScript(Me, "ShowError('Warning','Monitoring not possible. Already Discontinued/ Removed');", True)
                    ElseIf ddlActivity.SelectedValue = "D" Then
                        _genFun.RunScript(Me, "ShowError('Warning','Already Discontinued');", True)
                    ElseIf ddlActivity.SelectedValue = "R" Then
                        _genFun.RunScript(Me, "ShowError('Warning','Already Removed');", True)
                    End If

                    If hidSelectedNode.Value = "PL" Then
                        ddlActivity.SelectedValue = "I"
                    ElseIf hidSelectedNode.Value = "CVL" Or hidSelectedNode.Value = "AL" Or hidSelectedNode.Value = "NOT" Or hidSelectedNode.Value = "DT" Or hidSelectedNode.Value = "ETC" Or hidSelectedNode.Value = "UC" Then
                        ddlActivity.SelectedValue = "A"
                    End If

                    ' Rebuilds the insert form, restores the tree highlight, then exits, skipping
                    ' the later steps and the date-picker script.
                    LoadForms(hidInsertSlno.Value, hidSelectedNode.Value)
                    DisplayNodeSelection()
                    Exit Sub
                End If
            End If

            If hidInsertSlno.Value <> "" And (ddlActivity.SelectedValue = "I" Or ddlActivity.SelectedValue = "A") Then
                LoadForms(hidInsertSlno.Value, hidSelectedNode.Value)
            Else
                DisplayFormControls(hidSelectedNode.Value)
            End If
            ' This comes after the load, so anything the load put in hidFormSlno is dropped for a
            ' new record.
            If hidNewMode.Value = "N" Then 'To avoid compare result if new record.
                hidFormSlno.Value = ""
            End If
            ' Asks the client to redraw date pickers on the newly rendered inputs.
            RunScript("DrawDatePicker();", False)
            ' Re-marks the current node so the tree matches the form just shown.
            DisplayNodeSelection()
        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception Name: " + ex.Message + " Exception Path : " + Request.RawUrl + " Exception Source : " + ex.Source + "", ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Selects the node whose value equals hidSelectedNode. Only top-level nodes without children
    ''' and the direct children of parent nodes are compared, so a parent is never selected itself
    ''' and deeper levels are ignored. If nothing matches, the current selection stays.
    ''' </summary>
    Public Sub DisplayNodeSelection()
        Try
            For Each n As TreeNode In TV_Forms.Nodes
                If n.ChildNodes.Count > 0 Then
                    For Each ChildN As TreeNode In n.ChildNodes
                        ' A TreeView holds one selected node, so if several values matched, the
                        ' last one set would win.
                        If ChildN.Value = hidSelectedNode.Value Then ChildN.Selected = True
                    Next
                Else
                    If n.Value = hidSelectedNode.Value Then n.Selected = True
                End If
            Next

        Catch ex As Exception
            ' Failures are only logged, so a missing tree leaves the page without a highlight
            ' instead of failing.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception Name: " + ex.Message + " Exception Path : " + Request.RawUrl + " Exception Source : " + ex.Source + "", ex, "", "")
        End Try
    End Sub
End Class
