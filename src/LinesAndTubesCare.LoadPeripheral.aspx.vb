' Builds the editable peripheral-line form for one stored record and writes it into the page as
' raw HTML. LoadPeripheralLines reads the record for SerialNo and sets the activity dropdown from
' it. It then asks for the list of field labels for the current selection and emits one table row
' per label, pre-filling each input from the record's first row. The finished table replaces
' DivFormView's content, the form sections are shown, and the record's keys go into hidden fields.
' The page's hidden fields and dropdown are the state shared with the rest of the page, and any
' exception is logged and swallowed.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Text
Imports System.Security.Cryptography

Imports Cylaza.Sysatro.CAS.Domain

Partial Public Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

    '#########       Function To Load Peripheral Line details     ########################
    Sub LoadPeripheralLines(ByVal SerialNo As String)
        ' All markup is built here and assigned to DivFormView in a single step at the end, so a
        ' failure partway through the loop never leaves a half-built table on the page.
        Dim StrGrid As New Text.StringBuilder
        ' dtHead supplies one row per form field, and its LTC_SUBDESC text decides both the order
        ' of the rows and which input is rendered for each.
        Dim dtHead As New DataTable
        ' dtView holds the stored record; only its first row is ever read, so any extra rows
        ' returned are ignored.
        Dim dtView As New DataTable
        Dim dRow As DataRow

        Dim _linesAndTubesBLL As New LinesAndTubesCareBLL
        Try
            StrGrid.Append("")
            ' Clearing first means that when no record is found, or an exception occurs before the
            ' final assignment, the div shows nothing rather than a previously loaded form.
            DivFormView.InnerHtml = ""
            dtView = _linesAndTubesBLL.GetPeripheralLines(SerialNo, "")
            ' With zero rows nothing else happens: the hidden fields keep their old values and the
            ' display styles of the three divs are left as they were.
            If dtView.Rows.Count > 0 Then
                ' This assignment must come before the GetLeftHeadlines call, because that call
                ' reads ddlActivity.SelectedItem.Text, which reflects the value chosen here.
                ddlActivity.SelectedValue = dtView.Rows(0)("LPC_ACTIVITY").ToString
                ' Only an activity code of exactly "I" copies the serial number into
                ' hidInsertSlno; for any other code the field keeps whatever value it already had.
                If dtView.Rows(0)("LPC_ACTIVITY").ToString = "I" Then
                    hidInsertSlno.Value = SerialNo
                End If
                ' The headline list depends on both hidSelectedText and the activity text, so the
                ' same record can render a different set of rows under a different selection.
                dtHead = _linesAndTubesBLL.GetLeftHeadlines(hidSelectedText.Value, ddlActivity.SelectedItem.Text)
                ' The fixed table layout keeps the 20% label column at its set width however long
                ' the text in the input cells is.
                StrGrid.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")


                ' Each headline produces exactly one row with a label cell and an input cell,
                ' whether or not any branch below recognises it.
                For Each dRow In dtHead.Rows
                    ' The label text is written without encoding, unlike the record values below.
                    StrGrid.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" & dRow("LTC_SUBDESC").ToString & "</td>")
                    StrGrid.AppendLine("<td style='padding:5px;'>")

                    ' Branches are chosen by exact, case-sensitive comparison with the label text,
                    ' so a label such as "Activity Date and Time" matches no branch and yields an
                    ' empty input cell.
                    If dRow("LTC_SUBDESC").ToString = "Activity date and time" Then
                        ' The readonly attribute stops the user from typing into this box, so its
                        ' value can change only through page script.
                        StrGrid.AppendLine("<input type='textbox' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' ")
                        ' VB's IIf evaluates both branches before choosing, so HtmlEncode runs
                        ' even when the value is empty; the encoding stops a quote in the value
                        ' from ending the single-quoted attribute early.
                        StrGrid.AppendLine("value='" & IIf(dtView.Rows(0)("LPD_ACTIVITYDATE").ToString <> "", HttpUtility.HtmlEncode(dtView.Rows(0)("LPD_ACTIVITYDATE").ToString), "") & "' ")
                        StrGrid.AppendLine("readonly>")
                    ElseIf dRow("LTC_SUBDESC").ToString = "Activity done by" Then
                        ' The visible box shows the performer's name, while the hidden input after
                        ' it carries the matching LPC_PERFORMUSCODE, so the two must be kept in
                        ' step by whatever changes the name.
                        StrGrid.AppendLine("<input type='Text' id='txt_PerformBy' name='txt_Nurse' class='txtBox' ")
                        ' For example, a name stored as O'Brien is written as O&#39;Brien, so the
                        ' value attribute still closes at the intended quote.
                        StrGrid.AppendLine("value='" & IIf(dtView.Rows(0)("nr_name").ToString <> "", HttpUtility.HtmlEncode(dtView.Rows(0)("nr_name").ToString), "") & "' runat='server'>")
                        ' The hidden input is named hidn_Nurse and the text box txt_Nurse; these
                        ' names, not the ids, are what a form post would carry.
                        StrGrid.AppendLine("<input id='hdn_Nurse' type='hidden' name='hidn_Nurse' ")
                        StrGrid.AppendLine("value='" & IIf(dtView.Rows(0)("LPC_PERFORMUSCODE").ToString <> "", HttpUtility.HtmlEncode(dtView.Rows(0)("LPC_PERFORMUSCODE").ToString), "") & "' ")
                        StrGrid.AppendLine("runat='server'/>")
                    ElseIf dRow("LTC_SUBDESC").ToString = "Site" Then
                        ' Each label is 30% wide, so the eleven site options wrap at about three
                        ' per line.
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='Hand' id='chk_Hand' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITEHAND").ToString = "Y", "checked", "") & ">Hand</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='Fore arm' id='chk_ForeArm' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITEFOREARM").ToString = "Y", "checked", "") & ">Fore arm</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='Antecubital' id='chk_Antecubital' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITEANTECUBITAL").ToString = "Y", "checked", "") & ">Antecubital</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='Upper arm' id='chk_UpArm' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITEUPPERARM").ToString = "Y", "checked", "") & ">Upper arm</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='Foot' id='chk_Foot' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITEFOOT").ToString = "Y", "checked", "") & ">Foot</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='Scalp' id='chk_Scalp' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITESCALP").ToString = "Y", "checked", "") & ">Scalp</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='Digital' id='chk_Digital' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITEDIGITAL").ToString = "Y", "checked", "") & ">Digital</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='Thumb' id='chk_Thumb' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITETHUMB").ToString = "Y", "checked", "") & ">Thumb</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='EJV' id='chk_EJV' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITEEJV").ToString = "Y", "checked", "") & ">EJV</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='Left subclavian' id='chk_LeftSubclavian' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITELEFTSUBCLAVIAN").ToString = "Y", "checked", "") & ">Left subclavian</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='Leg' id='chk_Leg' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITELEG").ToString = "Y", "checked", "") & ">Leg</label>")

                    ElseIf dRow("LTC_SUBDESC").ToString = "Laterality" Then
                        ' Right and Left are independent checkboxes rather than a radio pair, so a
                        ' record with both columns set to "Y" shows both ticked.
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='Right' id='chk_Right' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_LATERALITYRIGHT").ToString = "Y", "checked", "") & ">Right</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='Left' id='chk_Left' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_LATERALITYLEFT").ToString = "Y", "checked", "") & ">Left</label>")

                    ElseIf dRow("LTC_SUBDESC").ToString = "Gauge" Then
                        ' The seven gauge options are 12% wide each, 84% in total, so they fit on
                        ' one line; like the site options they are checkboxes, so more than one
                        ' can show as checked.
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='G 14' id='chk_G14' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_GAUGEG14").ToString = "Y", "checked", "") & ">G 14</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='G 16' id='chk_G16' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_GAUGEG16").ToString = "Y", "checked", "") & ">G 16</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='G 18' id='chk_G18' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_GAUGEG18").ToString = "Y", "checked", "") & ">G 18</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='G 20' id='chk_G20' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_GAUGEG20").ToString = "Y", "checked", "") & ">G 20</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='G 22' id='chk_G22' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_GAUGEG22").ToString = "Y", "checked", "") & ">G 22</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='G 24' id='chk_G24' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_GAUGEG24").ToString = "Y", "checked", "") & ">G 24</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='G 26' id='chk_G26' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_GAUGEG26").ToString = "Y", "checked", "") & ">G 26</label>")

                    ElseIf dRow("LTC_SUBDESC").ToString = "Site assessment for Phlebitis" Then
                        ' The six radios share the name Site_Assess, so the browser allows only
                        ' one to be selected; a radio is checked when LPN_SITEASSESSSCORE is
                        ' exactly its digit, and a stored value such as "6", " 2" or empty leaves
                        ' none checked.
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StrGrid.AppendLine("<input type='radio' id='rad_0' name='Site_Assess' value='0' style='margin-right:5px;'")
                        ' For example, a stored score of "1" checks rad_1, and every other
                        ' comparison in this group fails.
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPN_SITEASSESSSCORE").ToString = "0", "checked", "") & ">0 Healthy and Intact</label><br>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StrGrid.AppendLine("<input type='radio' id='rad_1' name='Site_Assess' value='1' style='margin-right:5px;'")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPN_SITEASSESSSCORE").ToString = "1", "checked", "") & ">1 Slight pain or Redness</label><br>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StrGrid.AppendLine("<input type='radio' id='rad_2' name='Site_Assess' value='2' style='margin-right:5px;'")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPN_SITEASSESSSCORE").ToString = "2", "checked", "") & ">2 Pale, Erythema, Swelling ")
                        StrGrid.AppendLine("(Any two of the Signs)</label><br>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StrGrid.AppendLine("<input type='radio' id='rad_3' name='Site_Assess' value='3' style='margin-right:5px;'")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPN_SITEASSESSSCORE").ToString = "3", "checked", "") & ">3 Pale, Erythema, Swelling, Induration ")
                        StrGrid.AppendLine("(All of the 3 Signs)</label><br>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StrGrid.AppendLine("<input type='radio' id='rad_4' name='Site_Assess' value='4' style='margin-right:5px;'")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPN_SITEASSESSSCORE").ToString = "4", "checked", "") & ">4 Pale, Erythema, Swelling, ")
                        StrGrid.AppendLine("Induration, Palpable Venous Cord (All of the 3 Signs)</label><br>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StrGrid.AppendLine("<input type='radio' id='rad_5' name='Site_Assess' value='5' style='margin-right:5px;'")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPN_SITEASSESSSCORE").ToString = "5", "checked", "") & ">5 Pale, Erythema, Swelling, ")
                        StrGrid.AppendLine("Induration, Palpable Venous Cord, Pyrexia (All of the 3 Signs)</label><br><br>")
                        ' These four problem flags after the radios are independent checkboxes
                        ' that follow the same exact-"Y" rule as the other groups.
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px; width: 20%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='L' id='chk_Leak' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITEASSESSLEAKING").ToString = "Y", "checked", "") & ">Leaking</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px; width: 25%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='PO' id='chk_PO' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITEASSESSPARTIALLYOUT").ToString = "Y", "checked", "") & ">Partially Out</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px; width: 20%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='K' id='chk_Kinked' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITEASSESSKINKED").ToString = "Y", "checked", "") & ">Kinked</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px; width: 30%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='AR' id='chk_AR' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITEASSESSACCIDENTREMOVAL").ToString = "Y", "checked", "") & ">Accidental Removal</label>")

                    ElseIf dRow("LTC_SUBDESC").ToString = "VIP Score" Then
                        ' A disabled input is not sent by the browser when a form is posted, so
                        ' this box only displays the stored VIP score.
                        StrGrid.AppendLine("<input type='Text' id='txt_VIPScore' class='txtBox' ")
                        StrGrid.AppendLine("value='" & IIf(dtView.Rows(0)("LPN_VIPSCORE").ToString <> "", HttpUtility.HtmlEncode(dtView.Rows(0)("LPN_VIPSCORE").ToString), "") & "' disabled>")

                    ElseIf dRow("LTC_SUBDESC").ToString = "Site/Canula Care" Then
                        ' Options are laid out in pairs at 50% and 49% width, with a line break
                        ' after every second one, so each pair stays on one line.
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='LFP' id='chk_FLP' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITECARELINEFLUSH").ToString = "Y", "checked", "") & ">Line Flushed & Patent</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='TDA' id='chk_TDA' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITECARETRANSPDRESSAPPLIED").ToString = "Y", "checked", "") & ">Transparent Dressing ")
                        StrGrid.AppendLine("Applied</label><br>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='DC' id='chk_DC' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITECAREDRESSINGCHANGED").ToString = "Y", "checked", "") & ">Dressing Changed</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='CR' id='chk_CR' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITECARECANNULAREMOVED").ToString = "Y", "checked", "") & ">Cannula Removed</label><br>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='HA' id='chk_HA' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITECAREHEMOSTASISACHIEVED").ToString = "Y", "checked", "") & ">Hemostasis Achieved</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='BAA' id='chk_BAA' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITECAREBANDAIDAPPLIED").ToString = "Y", "checked", "") & ">Band Aid Applied</label><br>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='DDI' id='chk_DDI' style='margin-right:5px; '")
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITECAREDRESSINGDRYINTACT").ToString = "Y", "checked", "") & ">Dressing Dry and ")
                        StrGrid.AppendLine("Intact</label>")
                        StrGrid.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StrGrid.AppendLine("<input type='checkbox' value='PLPR' id='chk_PLPR' style='margin-right:5px; '")
                        ' The column name is read exactly as spelled here, so changing it requires
                        ' the same spelling in the data returned by GetPeripheralLines.
                        StrGrid.AppendLine("" & IIf(dtView.Rows(0)("LPC_SITECAREPRESURELLIMITSPUMP").ToString = "Y", "checked", "") & ">Pressure limits in the ")
                        StrGrid.AppendLine("pumps reset</label>")

                    ElseIf dRow("LTC_SUBDESC").ToString = "Others" Then
                        ' A textarea has no value attribute, so the stored remarks go between its
                        ' opening and closing tags instead.
                        StrGrid.AppendLine("<textarea id='txt_Others' name='txt_Other' rows='4' cols='90' style='max-width:98%;' ")
                        ' This is the only field trimmed before encoding, so leading and trailing
                        ' spaces are dropped from the remarks shown.
                        StrGrid.AppendLine(">" & IIf(dtView.Rows(0)("LPC_OTHERREMARKS").ToString <> "", HttpUtility.HtmlEncode(dtView.Rows(0)("LPC_OTHERREMARKS").ToString.Trim), "") & "")
                        StrGrid.AppendLine("</textarea>")
                    End If
                    ' The cell and row are closed for every headline, including unrecognised ones,
                    ' which keeps the table well formed.
                    StrGrid.AppendLine("</td>")

                    StrGrid.AppendLine("</tr>")
                Next
                StrGrid.AppendLine("</table>")
                ' Assigning InnerHtml replaces the div's whole content with the built table
                ' string.
                DivFormView.InnerHtml = StrGrid.ToString

                ' Removing the inline display style lets the form and activity sections show,
                ' while the previous-entries section is hidden; this happens only when a record
                ' was found.
                DivFormView.Attributes.CssStyle.Remove("display")
                DivActivity.Attributes.CssStyle.Remove("display")
                DivPrevious.Attributes.CssStyle.Add("display", "none")
                ' Both keys come from the record's first row and are left for later page actions
                ' on the same record.
                hidLcnSlno.Value = dtView.Rows(0)("Lcn_Slno").ToString
                hidFormSlno.Value = dtView.Rows(0)("Lpn_Slno").ToString
            End If
        Catch ex As Exception
            ' The log line records the method name, message, requested URL and source; the
            ' exception is not rethrown, so callers cannot tell a failure from an empty result,
            ' and DivFormView stays empty if the failure came before the final assignment.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception Name: " + ex.Message + " Exception Path : " & Request.RawUrl + " Exception Source : " & ex.Source, ex, "", "")
        End Try

    End Sub

End Class
