' Runs the new-entry step of a lines-and-tubes care page and renders a central venous line form as
' HTML. The New button handler takes the tree selection from hidSelectedText and hidSelectedNode,
' fills the activity list and form controls from it, shows the form and activity panels, hides the
' previous-entries panel and re-enables Save and View. Browser-side work is queued through
' RunScript, which registers each script block with ScriptManager under a key that differs per
' call. Create_CentralVenousLine reads headline rows for the selected text and activity, builds a
' table whose right column depends on each row's description, and writes it into DivFormView. The
' New handler and the form builder both log exceptions and swallow them, so the page still renders
' after a failure.
#Region "Namespace"
Imports System
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Text
Imports System.Web.UI.HtmlControls
#End Region

Partial Public Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

#Region "Global"
#End Region

#Region "Controls"
    ''' <summary>
    ''' Declared for the search flow: btn_Search_Click queues a script that looks up the element
    ''' with id btnLoad and clicks it in the browser. WithEvents lets server handlers attach to its
    ''' ServerClick.
    ''' </summary>
    Protected WithEvents btnLoad As Global.System.Web.UI.HtmlControls.HtmlInputButton
#End Region

#Region "Event"

    ''' <summary>
    ''' Runs when the New button posts back and prepares a blank entry form for the node chosen in
    ''' the tree, using the selected text and node values carried in the hidden fields.
    ''' </summary>
    Protected Sub btNew_ServerClick(sender As Object, e As EventArgs) Handles btNew.ServerClick
        ' The steps run in order with no rollback. If one throws, the earlier ones (activity
        ' filled, scripts queued, panels shown) stay applied, and the later ones, such as enabling
        ' Save, are skipped.
        Try
            ' Call Fill Activity
            FillActivity(hidSelectedText.Value, hidSelectedNode.Value)
            'Call Display Form Controls
            DisplayFormControls(hidSelectedNode.Value)
            ' Call function for date picker draw
            RunScript("DrawDatePicker();")
            ''Script to show form view
            DivFormView.Attributes.CssStyle.Remove("display")
            ' Removing the inline display value, rather than setting one, lets each panel fall
            ' back to its stylesheet or default display. DivPrevious instead gets an explicit
            ' none, so it stays hidden whatever the stylesheet says.
            DivActivity.Attributes.CssStyle.Remove("display")
            ' Hides the Previous DIV
            DivPrevious.Attributes.CssStyle.Add("display", "none")
            ' The disable is done by a queued browser script, so it lives only in the rendered
            ' page and is not kept in server-side control state.
            RunScript("$('#btnNew').attr('disabled', true);")
            'Keep the chosen node selected in the tree
            DisplayNodeSelection()
            ' Save and View become usable and Preview is hidden for the fresh entry. hidFormSlno
            ' is emptied so no earlier form number travels with the next postback, and ddlActivity
            ' is unlocked so an activity can be picked.
            btnSave.Disabled = False
            ViewButton.Disabled = False
            btnPreview.Visible = False
            hidFormSlno.Value = ""
            ddlActivity.Enabled = True
        Catch ex As Exception
            ' Logs the method name, message, requested URL and source together with the exception,
            ' then swallows it, so the user gets the partly updated page rather than an error
            ' page.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Queues JavaScript to run when the response reaches the browser. With addScriptTag True, the
    ''' code is wrapped in a jQuery document-ready callback so it waits for the DOM. Either way, the
    ''' final True argument to RegisterClientScriptBlock makes ScriptManager add the script tags
    ''' itself.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional addScriptTag As Boolean = False)
        Dim strScript As String = ""
        If addScriptTag = True Then
            strScript = "$(document).ready(function() {   " & Script & "});"
        Else
            strScript = Script
        End If
        ' ScriptManager registers a block only once per type and key. The key therefore joins the
        ' current time, to the second, with the next Rnd value; Rnd with a positive argument
        ' returns the next number in its sequence. Two calls in the same request, such as the
        ' DrawDatePicker and btnNew scripts, still get different keys and neither is dropped as a
        ' duplicate.
        ScriptManager.RegisterClientScriptBlock(Me, [GetType](), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), strScript, True)
    End Sub
    ''' <summary>
    ''' Search does no loading here: the queued script clicks btnLoad once the page reaches the
    ''' browser, so the logic tied to that button does the work.
    ''' </summary>
    Protected Sub btn_Search_Click(sender As Object, e As EventArgs) Handles btn_Search.Click
        RunScript("$('#btnLoad').click();")
    End Sub


#End Region

#Region "CentralVenousLine"
    ''' <summary>
    ''' Builds the central venous line form as one HTML string and places it in DivFormView. Rows
    ''' come from GetLeftHeadlines for the selected tree text and the activity's display text. Each
    ''' row's LTC_SUBDESC becomes the left cell, and when it matches one of the known descriptions
    ''' exactly, case included, it picks the inputs for the right cell. Any other description gets
    ''' an empty right cell.
    ''' </summary>
    Sub Create_CentralVenousLine()
        Dim sbHead As New StringBuilder
        Dim dtHead As New DataTable
        Dim drRow As DataRow
        Dim objLinesAndTubesCareBLL As New LinesAndTubesCareBLL
        Try
            sbHead.Append("")
            ' Cleared before the query so that the div ends empty, instead of keeping an earlier
            ' form, when there are zero rows or when an exception is thrown, for example when
            ' ddlActivity has no selected item.
            DivFormView.InnerHtml = ""
            dtHead = objLinesAndTubesCareBLL.GetLeftHeadlines(hidSelectedText.Value, ddlActivity.SelectedItem.Text)
            If dtHead.Rows.Count > 0 Then
                sbHead.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")
                For Each drRow In dtHead.Rows
                    ' In the fixed-layout table the description cell takes 20% of the width and
                    ' the inputs get the rest. The description text is written as it comes from
                    ' the row.
                    sbHead.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" + drRow("LTC_SUBDESC").ToString() + "</td>")
                    sbHead.AppendLine("<td style='padding:5px;'>")
                    If drRow("LTC_SUBDESC").ToString() = "Activity date and time" Then
                        ' Prefilled with the server's current time in the format dd/MM/yyyy
                        ' hh:mm:ss tt, so 3:07:09 in the afternoon shows as 03:07:09 PM after the
                        ' date. The AM/PM marker follows the current culture, and readonly stops
                        ' the user typing over the value.
                        sbHead.AppendLine("<input type='Text' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' value='" + DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt") + "' class='txtBox' readonly>")
                    ElseIf drRow("LTC_SUBDESC").ToString() = "Activity done by" Then
                        ' The selected activity value decides the default performer. Value M
                        ' checks Nurse and leaves the name box at full width; any other value,
                        ' including an empty one, checks Doctor and narrows the box to 50%. Both
                        ' radios share the name rad_User, so only one can be on.
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sbHead.AppendLine("<input type='radio' id='rad_Dr' name='rad_User' value='D' style='margin-right:5px;' ")
                        sbHead.AppendLine(IIf(ddlActivity.SelectedValue <> "M", "checked", "") & ">Doctor</label>&nbsp;&nbsp;&nbsp;")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sbHead.AppendLine("<input type='radio' id='rad_Nr' name='rad_User' value='N' style='margin-right:5px;'")
                        sbHead.AppendLine(IIf(ddlActivity.SelectedValue = "M", "checked", "") & ">Nurse</label>&nbsp;&nbsp;&nbsp;")
                        sbHead.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' runat='server'")
                        sbHead.AppendLine(IIf(ddlActivity.SelectedValue <> "M", " style='width:50%;'", "") & ">")
                        sbHead.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' runat='server'/>")
                    ElseIf drRow("LTC_SUBDESC").ToString() = "Bundle compliance" Then
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        ' Every checkbox id here and in the lists below is chk_ followed by its
                        ' value, for example value PPE with id chk_PPE, so either one can be
                        ' derived from the other.
                        sbHead.AppendLine("<input type='checkbox' value='HWD' id='chk_HWD' style='margin-right:5px;'>Hand washing done</label><br>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sbHead.AppendLine("<input type='checkbox' value='PPE' id='chk_PPE' style='margin-right:5px;'>Appropriate PPE used</label><br>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sbHead.AppendLine("<input type='checkbox' value='CSP' id='chk_CSP' style='margin-right:5px;'>Chlorhexidine (2-4%) skin preparation done")
                        sbHead.AppendLine("</label><br>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Draping' id='chk_Draping' style='margin-right:5px;'>Wide draping of the patient done</label><br>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Allergic' id='chk_Allergic' style='margin-right:5px;'>Allergic from chlorhexidine skin preparation</label>")
                    ElseIf drRow("LTC_SUBDESC").ToString() = "Type of Line" Then
                        ' Labels alternate between 50% and 49% width, so two options share a line
                        ' and the list wraps into two columns. The missing 1% leaves room for the
                        ' whitespace between the inline blocks.
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='SL' id='chk_SL' style='margin-right:5px; '>Single lumen</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='DL' id='chk_DL' style='margin-right:5px; '>Double lumen</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='TL' id='chk_TL' style='margin-right:5px; '>Tripple lumen</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='PC' id='chk_PC' style='margin-right:5px; '>Port a cath</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='PICC' id='chk_PICC' style='margin-right:5px; '>PICC line</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='HMC' id='chk_HMC' style='margin-right:5px; '>Hick man’s catheter</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='UVC' id='chk_UVC' style='margin-right:5px; '>Umblical venous catheter</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='DLDCS' id='chk_DLDCS' style='margin-right:5px; '>Dual lumen dialysis catheter straight</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='DLDCC' id='chk_DLDCC' style='margin-right:5px; '>Dual lumen dialysis catheter curved</label>")
                    ElseIf drRow("LTC_SUBDESC").ToString() = "Catheter size" Then
                        ' A single free-text box. Nothing here limits or checks what is typed.
                        sbHead.AppendLine("<input type='Text' id='txt_CatheterSize' class='txtBox'>")
                    ElseIf drRow("LTC_SUBDESC").ToString() = "Laterally" Then
                        ' Each option is 20% wide, so all three sit on one line with space to
                        ' spare.
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Right' id='chk_Right' style='margin-right:5px; '>Right</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Left' id='chk_Left' style='margin-right:5px; '>Left</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Umblical' id='chk_Umblical' style='margin-right:5px; '>Umblical</label>")
                    ElseIf drRow("LTC_SUBDESC").ToString() = "Site" Then
                        ' Same two-column layout as the line types. With five options, the last
                        ' one sits alone on its line.
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Subclavian' id='chk_Subclavian' style='margin-right:5px; '>Subclavian</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='IJ' id='chk_IJ' style='margin-right:5px; '>Internal jugular</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Femoral' id='chk_Femoral' style='margin-right:5px; '>Femoral</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Brachial' id='chk_Brachial' style='margin-right:5px; '>Brachial</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Umbilicus' id='chk_Umbilicus' style='margin-right:5px; '>Umbilicus</label>")
                    ElseIf drRow("LTC_SUBDESC").ToString() = "Indication for insertion" Then
                        sbHead.AppendLine("<input type='Text' id='txt_Indication' name='txt_Indication' class='txtBox' runat='server'>")
                    ElseIf drRow("LTC_SUBDESC").ToString() = "Site assessment" Then
                        ' Ten options in the two-column layout give five full lines.
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='NCI' id='chk_NCI' style='margin-right:5px; '>Normal, clean & intact</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Redness' id='chk_Redness' style='margin-right:5px; '>Redness</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Leaking' id='chk_Leaking' style='margin-right:5px; '>Leaking</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Oozing' id='chk_Oozing' style='margin-right:5px; '>Oozing</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='ABF' id='chk_ABF' style='margin-right:5px; '>Absence of back flow</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='DDI' id='chk_DDI' style='margin-right:5px; '>Dressing dry & intact</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Swelling' id='chk_Swelling' style='margin-right:5px; '>Swelling</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='PO' id='chk_PO' style='margin-right:5px; '>Partially Out</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='Kinked' id='chk_Kinked' style='margin-right:5px; '>Kinked</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='AR' id='chk_AR' style='margin-right:5px; '>Accidental Removal</label>")
                    ElseIf drRow("LTC_SUBDESC").ToString() = "Site/Canula Care" Then
                        ' Unlike the other lists, a br follows each of the first three pairs and
                        ' forces a break after them. The last pair and the lone Biopetch option
                        ' wrap naturally.
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='LS' id='chk_LS' style='margin-right:5px; '>Line secured</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='SC' id='chk_SC' style='margin-right:5px; '>Site cleaned</label><br>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='TDA' id='chk_TDA' style='margin-right:5px; '>Transparent Dressing Applied</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='PBF' id='chk_PBF' style='margin-right:5px; '>Pressure bag & IV fluid connected</label><br>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='DC' id='chk_DC' style='margin-right:5px; '>Dressing Changed</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='LR' id='chk_LR' style='margin-right:5px; '>Line Removed</label><br>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='HA' id='chk_HA' style='margin-right:5px; '>Hemostasis Achieved</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='DA' id='chk_DA' style='margin-right:5px; '>Dressing applied</label>")
                        sbHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sbHead.AppendLine("<input type='checkbox' value='BA' id='chk_BA' style='margin-right:5px; '>Biopetch Applied</label>")
                    ElseIf drRow("LTC_SUBDESC").ToString() = "Others" Then
                        ' A width of 90 columns can exceed the cell, so max-width 98% holds the
                        ' box inside it.
                        sbHead.AppendLine("<textarea id='txt_Others' name='txt_Other' rows='4' cols='90' style='max-width:98%;'></textarea>")
                    End If
                    sbHead.AppendLine("</td>")
                    sbHead.AppendLine("</tr>")
                Next
                ' The table is closed and assigned only inside the row-count check, so with zero
                ' rows nothing is written and DivFormView stays empty from the earlier reset.
                sbHead.AppendLine("</table>")
                DivFormView.InnerHtml = sbHead.ToString()
            End If
        Catch ex As Exception
            ' The built string is assigned only after the loop completes, so an exception anywhere
            ' leaves the div empty. The error is logged here and not rethrown.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try

    End Sub
#End Region

End Class
