' Renders a saved urinary catheter record as a read-only-looking HTML form inside the
' lines-and-tubes care page. LoadUrinaryCathetral fetches the record by serial number through
' LinesAndTubesCareBLL and selects its activity in ddlActivity. It then uses that selection plus
' hidSelectedText to fetch the list of headline rows. Each headline becomes one table row, and its
' input markup is picked by matching the headline text. The finished HTML is pushed into
' DivFormView, the panel visibility is switched, and the record's keys are kept in hidden fields
' for later postbacks.
Imports System.Drawing
Imports System.Web
Imports System.Web.HttpContext
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports Infragistics.UltraGauge.Resources
Imports Newtonsoft.Json
Imports System.Web.SessionState
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO
Imports iAuth.CAS.Common
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Partial Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Loads one urinary catheter record and rebuilds its form as raw HTML. Only the first row
    ''' returned for SerialNo is read. When no row comes back, the form panel is left empty and no
    ''' panel visibility or hidden field changes. Any exception, including one raised inside the
    ''' rendering loop, is logged and swallowed, so the caller never sees a failure.
    ''' </summary>
    Public Sub LoadUrinaryCathetral(ByVal SerialNo As String)
        Dim sb As New StringBuilder
        Dim dtHeadlines As New DataTable
        Dim dtData As New DataTable
        Dim vBll As New LinesAndTubesCareBLL
        Try
            sb.Append("")
            ' Clearing the panel before the fetch means a failed or empty load leaves no markup
            ' from an earlier record behind. The visibility of the panel is not changed here.
            DivFormView.InnerHtml = ""
            ' The second argument is passed as an empty string. Every later read uses Rows(0)
            ' only, even if more rows come back.
            dtData = vBll.GetUrinaryCathetral(SerialNo, "")
            If (dtData.Rows.Count > 0) Then
                ' This must run before GetLeftHeadlines, because the headline lookup reads
                ' ddlActivity.SelectedItem.Text. A stored activity code missing from the list
                ' makes the SelectedValue setter throw, which falls through to the catch block.
                Me.ddlActivity.SelectedValue = dtData.Rows(0)("LUC_ACTIVITY").ToString()
                ' Only records whose activity code is "A" put their serial number into
                ' hidInsertSlno. For any other code the hidden field keeps whatever value it
                ' already had, because it is not reset here.
                If dtData.Rows(0)("LUC_ACTIVITY").ToString() = "A" Then
                    hidInsertSlno.Value = SerialNo
                End If
                ' The headline rows decide which sections appear and in what order. A headline
                ' whose text matches none of the branches below still gets a row, but its second
                ' cell is empty.
                dtHeadlines = vBll.GetLeftHeadlines(Me.hidSelectedText.Value, Me.ddlActivity.SelectedItem.Text)
                ' Fixed table layout with a 20% first column keeps the label column steady,
                ' whatever the width of the long checkbox lists in the second cell.
                sb.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")
                For Each dr As DataRow In dtHeadlines.Rows
                    ' The headline text is HTML-encoded for display. The comparisons below use the
                    ' raw text, which must match exactly and is case-sensitive.
                    sb.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" & HttpUtility.HtmlEncode(dr("LTC_SUBDESC").ToString()) & "</td>")
                    sb.AppendLine("<td style='padding:5px;'>")
                    ' The activity date is echoed as stored and marked readonly. The placeholder
                    ' only hints at a format; nothing here parses or reformats the value.
                    If dr("LTC_SUBDESC").ToString() = "Activity date and time" Then
                        sb.AppendLine("<input type='textbox' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' ")
                        ' IIf evaluates both branches, so HtmlEncode always runs. An empty column
                        ' still yields value=''.
                        sb.AppendLine("value='" & IIf(dtData.Rows(0)("LUD_ACTIVITYDATE").ToString() <> "", HttpUtility.HtmlEncode(dtData.Rows(0)("LUD_ACTIVITYDATE").ToString()), "") & "' ")
                        sb.AppendLine("readonly>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Size" Then
                        ' Eleven size checkboxes from 5F to 24F are built, each tied to its own
                        ' LUC_SIZEnnF column. A column value of exactly "Y" ticks the box, and
                        ' anything else, including "y" or null, leaves it clear. None of the
                        ' inputs has a name attribute, so a normal form post would not send them.
                        ' Their ids, such as chk_5F, are the handles left for client script.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='5F' id='chk_5F' style='margin-right:5px; '")
                        ' The "checked" word lands just before the closing bracket of the input
                        ' tag. For example, LUC_SIZE5F = "Y" renders the attribute text followed
                        ' by a line break and checked>5F.
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_SIZE5F").ToString() = "Y", "checked", "") & ">5F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='6F' id='chk_6F' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_SIZE6F").ToString() = "Y", "checked", "") & ">6F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='8F' id='chk_8F' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_SIZE8F").ToString() = "Y", "checked", "") & ">8F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='10F' id='chk_10F' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_SIZE10F").ToString() = "Y", "checked", "") & ">10F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='12F' id='chk_12F' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_SIZE12F").ToString() = "Y", "checked", "") & ">12F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='14F' id='chk_14F' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_SIZE14F").ToString() = "Y", "checked", "") & ">14F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='16F' id='chk_16F' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_SIZE16F").ToString() = "Y", "checked", "") & ">16F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='18F' id='chk_18F' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_SIZE18F").ToString() = "Y", "checked", "") & ">18F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='20F' id='chk_20F' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_SIZE20F").ToString() = "Y", "checked", "") & ">20F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='22F' id='chk_22F' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_SIZE22F").ToString() = "Y", "checked", "") & ">22F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='24F' id='chk_24F' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_SIZE24F").ToString() = "Y", "checked", "") & ">24F</label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Type of catheter" Then
                        ' Four catheter-type checkboxes are built. Widths of 50% and 49% plus the
                        ' line break after Silicon lay them out two per line.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='Foley' id='chk_Foley' style='margin-right:5px; '")
                        ' The label contains a typographic apostrophe, and this static text is
                        ' written without encoding.
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CATHETERTYPEFOLEY").ToString() = "Y", "checked", "") & ">Foley’s catheter</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='Silicon' id='chk_Silicon' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CATHETERTYPESILICON").ToString() = "Y", "checked", "") & ">Silicon</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='SiliconCoated' id='chk_SC' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CATHETERTYPESILICONCOATED").ToString() = "Y", "checked", "") & ">Silicon coated</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='Rubber' id='chk_Rubber' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CATHETERTYPEPLAINRUBBER").ToString() = "Y", "checked", "") & ">Plain rubber catheter</label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Lumen" Then
                        ' Three lumen checkboxes are built at 20% width each, so they sit on one
                        ' line. Each has its own column, so the markup allows more than one to be
                        ' ticked at once.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sb.AppendLine("<input type='checkbox' value='Single' id='chk_Single' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_LUMENSINGLE").ToString() = "Y", "checked", "") & ">Single</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sb.AppendLine("<input type='checkbox' value='Double' id='chk_Double' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_LUMENDOUBLE").ToString() = "Y", "checked", "") & ">Double</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sb.AppendLine("<input type='checkbox' value='Triple' id='chk_Triple' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_LUMENTRIPLE").ToString() = "Y", "checked", "") & ">Triple</label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Care" Then
                        ' Eleven care checkboxes are stacked one per line with line breaks.
                        ' Several ids differ from their values; for example, chk_Clamped carries
                        ' the value 'Left Clamped'. Code that reads these inputs must use the id
                        ' or the value consistently.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Aseptic' id='chk_Aseptic' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CARESTRICTASEPTICTECHNIQUE").ToString() = "Y", "checked", "") & ">Strict aseptic technique followed</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='ImmDrain' id='chk_ImmDrain' style='margin-right:5px; '")
                        ' The label text is split across two AppendLine calls. The line break
                        ' between them renders as a single space inside the label.
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CAREIMMEDIATEDRAIN").ToString() = "Y", "checked", "") & ">Immediate drain of urine inflated ")
                        sb.AppendLine("balloon</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='SecuredCath' id='chk_SecuredCath' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CARESECURED").ToString() = "Y", "checked", "") & ">Secured the catheter ")
                        sb.AppendLine("appropriately</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='ContDrainage' id='chk_ContDrainage' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CARECONTINUOUSDRAINBAG").ToString() = "Y", "checked", "") & ">Continuous drainage bag ")
                        sb.AppendLine("connected</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='HangedBelow' id='chk_HangedBelow' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CAREHANGEDBLADDER").ToString() = "Y", "checked", "") & ">Hanged below the level of ")
                        sb.AppendLine("bladder</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='CathCare' id='chk_CathCare' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CARECATHETER").ToString() = "Y", "checked", "") & ">Catheter care given</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Perineal' id='chk_Perineal' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CAREPERINEAL").ToString() = "Y", "checked", "") & ">Perineal care given</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='CathRmv' id='chk_CathRmv' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CARECATHREMOVED").ToString() = "Y", "checked", "") & ">Removed the catheter</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='bldrIrgtn' id='chk_bldrIrgtn' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CAREBLADDERIRRIGATION").ToString() = "Y", "checked", "") & ">Continuous bladder irrigation</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        ' The value here contains a space, unlike the other care checkboxes.
                        sb.AppendLine("<input type='checkbox' value='Left Clamped' id='chk_Clamped' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CARECLAMPED").ToString() = "Y", "checked", "") & ">Clamped after instillation of ")
                        sb.AppendLine("medications</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='DrainUrine' id='chk_DrainUrine' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_CAREURINEDRAIN").ToString() = "Y", "checked", "") & ">Drain of urine noted at inflated ")
                        sb.AppendLine("balloon</label><br>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Reason for Removal" Then
                        ' Seven removal-reason checkboxes are built, each tied to one
                        ' LUC_REMOVALREASON column. Ids and values do not match pairwise. For
                        ' example, chk_Due has the value DueForChange and chk_Removal has the
                        ' value AccidentalRmvl.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='DocOrder' id='chk_DocOrder' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_REMOVALREASONDRORDER").ToString() = "Y", "checked", "") & ">Doctors order</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Refused' id='chk_Refused' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_REMOVALREASONPTREFUSED").ToString() = "Y", "checked", "") & ">Patient refused to continue</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Occlusion' id='chk_Occlusion' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_REMOVALREASONTUBEOCCLUSION").ToString() = "Y", "checked", "") & ">Tube occlusion</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Stopped' id='chk_Stopped' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_REMOVALREASONSTRICTIOMONTR").ToString() = "Y", "checked", "") & ">Strict intake output monitoring stopped</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='DueForChange' id='chk_Due' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_REMOVALREASONDUECHANGE").ToString() = "Y", "checked", "") & ">Due for change</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='AccidentalRmvl' id='chk_Removal' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_REMOVALREASONACCIDTLREMVL").ToString() = "Y", "checked", "") & ">Accidental removal</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='RemovedBefore' id='chk_RemovedBefore' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_REMOVALREASONREMVDBFPOSTOP").ToString() = "Y", "checked", "") & ">Removed before 48 hours of post ")
                        sb.AppendLine("OP</label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Others" Then
                        ' The textarea id (txt_Others) and name (txt_Other) differ. The stored
                        ' remarks are trimmed, HTML-encoded, and written as the element's content
                        ' rather than as an attribute.
                        sb.AppendLine("<textarea id='txt_Others' name='txt_Other' rows='4' cols='90' style='max-width:98%;'")
                        sb.AppendLine(">" & IIf(dtData.Rows(0)("LUC_OTHERREMARKS").ToString() <> "", HttpUtility.HtmlEncode(dtData.Rows(0)("LUC_OTHERREMARKS").ToString().Trim()), "") & "")
                        sb.AppendLine("</textarea>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Activity done by" Then
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        ' Both radios share the name rad_User, so the browser lets only one be
                        ' selected. Each is checked when LUC_PERFORMEDBY equals its value, D or N.
                        sb.AppendLine("<input type='radio' id='rad_Dr' name='rad_User' value='D' style='margin-right:5px;'")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_PERFORMEDBY").ToString() = "D", "checked", "") & ">Doctor</label>&nbsp;&nbsp;&nbsp;")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='radio' id='rad_Nr' name='rad_User' value='N' style='margin-right:5px;'")
                        sb.AppendLine("" & IIf(dtData.Rows(0)("LUC_PERFORMEDBY").ToString() = "N", "checked", "") & ">Nurse</label>&nbsp;&nbsp;&nbsp;")
                        ' The performer box depends on LUC_PERFORMEDBY. For D it reads doc_name
                        ' and Luc_PerformDoCode, and for N it reads NR_NAME and LUC_PERFORMUSCODE.
                        ' Any other value, including empty, renders the radios but no name box or
                        ' hidden code. Both branches reuse the ids txt_InsertBy and hdn_InsertBy,
                        ' so the same element ids hold either a doctor or a nurse.
                        If (dtData.Rows(0)("LUC_PERFORMEDBY").ToString() = "D") Then
                            ' runat='server' here is only literal text in a string assigned to
                            ' InnerHtml. ASP.NET does not turn it into a server control, so these
                            ' inputs cannot be read as controls on postback.
                            sb.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' " & "class='txtBox' ")
                            sb.AppendLine("value='" & IIf(dtData.Rows(0)("doc_name").ToString() <> "", HttpUtility.HtmlEncode(dtData.Rows(0)("doc_name").ToString()), "") & "' runat='server'")
                            sb.AppendLine(" style='width:50%'>")
                            sb.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' ")
                            sb.AppendLine("value='" & IIf(dtData.Rows(0)("Luc_PerformDoCode").ToString() <> "", HttpUtility.HtmlEncode(dtData.Rows(0)("Luc_PerformDoCode").ToString()), "") & "'")
                            sb.AppendLine(" runat='server'/>")
                        ElseIf (dtData.Rows(0)("LUC_PERFORMEDBY").ToString() = "N") Then
                            ' Unlike the doctor branch, the nurse text box gets no width style and
                            ' closes its tag on the value line.
                            sb.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' " & "class='txtBox' ")
                            sb.AppendLine("value='" & IIf(dtData.Rows(0)("NR_NAME").ToString() <> "", HttpUtility.HtmlEncode(dtData.Rows(0)("NR_NAME").ToString()), "") & "' runat='server'>")
                            sb.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' ")
                            sb.AppendLine("value='" & IIf(dtData.Rows(0)("LUC_PERFORMUSCODE").ToString() <> "", HttpUtility.HtmlEncode(dtData.Rows(0)("LUC_PERFORMUSCODE").ToString()), "") & "'")
                            sb.AppendLine(" runat='server'/>")
                        End If
                    End If
                    ' Every headline row is closed here, whether or not a branch above matched, so
                    ' the table stays well formed.
                    sb.AppendLine("</td>")
                    sb.AppendLine("</tr>")
                Next
                sb.AppendLine("</table>")
                ' InnerHtml writes the string without encoding. That is why each database text
                ' value above passes through HtmlEncode before being appended.
                DivFormView.InnerHtml = sb.ToString()
                ' Removing the inline display rule shows the form and activity panels, and the
                ' previous-entries panel is hidden. This happens only after a record was found.
                DivFormView.Attributes.CssStyle.Remove("display")
                DivActivity.Attributes.CssStyle.Remove("display")
                DivPrevious.Attributes.CssStyle.Add("display", "none")
                ' The record's keys are kept in hidden fields so that later postbacks know which
                ' record and form are being edited. They are set last, so an exception earlier in
                ' the method leaves their previous values in place.
                hidLcnSlno.Value = dtData.Rows(0)("Lcn_Slno").ToString()
                hidFormSlno.Value = dtData.Rows(0)("LUN_SLNO").ToString()
            End If
        Catch ex As Exception
            ' The log line includes the method name, exception message, raw request URL and
            ' exception source. The exception is not rethrown, so the page continues rendering
            ' with whatever state was reached before the failure.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodInfo.GetCurrentMethod.Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub



End Class
