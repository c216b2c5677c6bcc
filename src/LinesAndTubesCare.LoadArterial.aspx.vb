' Builds a read-back form for one saved arterial line record on the lines-and-tubes care page. The
' record is looked up by serial number and its activity code selects the entry in ddlActivity. The
' headline rows for that activity decide which labelled rows the HTML table gets and in what
' order, and each row is prefilled from the first saved row. The finished markup goes into
' DivFormView, the activity panel is shown and the previous-entries panel is hidden. Hidden fields
' keep the record's keys for later postbacks, and any exception is written to the log file rather
' than raised.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.IO
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Web.UI
Imports System.Reflection


Partial Public Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Renders the saved arterial line identified by SerialNo as an HTML table inside DivFormView.
    ''' If no saved row is found, the div is left empty and no panel visibility or hidden field is
    ''' changed.
    ''' </summary>
    Sub LoadArterialLine(ByVal SerialNo As String)
        ' The table markup is built up here and assigned to DivFormView only once the loop has
        ' finished.
        Dim strHtml As New System.Text.StringBuilder
        Dim dtActivityList As New DataTable
        Dim dtSavedValues As New DataTable
        Dim BLL As New LinesAndTubesCareBLL

        Try
            strHtml.Append("")
            ' Clearing the div first means a missing record or an exception part-way through
            ' leaves an empty form, not the markup from the previous call.
            DivFormView.InnerHtml = ""

            ' Only row 0 of this result is read anywhere below, so any further rows returned for
            ' the serial number are ignored.
            dtSavedValues = BLL.GetArterialLine(SerialNo, "")


            If dtSavedValues.Rows.Count > 0 Then
                ddlActivity.SelectedValue = dtSavedValues.Rows(0).Item("LAC_ACTIVITY").ToString
                ' Only activity code "A" stores SerialNo in hidInsertSlno; for any other code that
                ' field keeps whatever value it already had.
                If dtSavedValues.Rows(0).Item("LAC_ACTIVITY").ToString = "A" Then
                    hidInsertSlno.Value = SerialNo
                End If
                ' The headline rows drive the layout: one table row is written per headline, in
                ' the order returned, keyed by the LTC_SUBDESC text.
                dtActivityList = BLL.GetLeftHeadlines(hidSelectedText.Value, ddlActivity.SelectedItem.Text)
                ' The fixed table layout with width 100% keeps the 20% label column from
                ' stretching when the input cells hold long content.
                strHtml.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")

                ' The label cell is written for every headline. A headline whose text matches none
                ' of the branches below still gets its label and an empty input cell.
                For Each drActivityList As DataRow In dtActivityList.Rows

                    strHtml.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" & drActivityList("LTC_SUBDESC").ToString & "</td>")
                    strHtml.AppendLine("<td style='padding:5px;'>")

                    ' Branches are chosen by exact string equality on the headline text, so a
                    ' headline worded differently in the data falls through to the empty cell.
                    If drActivityList("LTC_SUBDESC").ToString = "Activity date and time" Then

                        ' The date box is readonly and carries an id but no name, so a plain form
                        ' submit does not post it and it is reachable only by id.
                        strHtml.AppendLine("<input type='textbox' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' ")
                        ' Saved text is passed through HttpUtility.HtmlEncode before it goes into
                        ' the quoted value attribute, so characters such as <, & or quotes in the
                        ' data show up as text.
                        strHtml.AppendLine("value='" & IIf(Not dtSavedValues.Rows(0).Item("LAD_ACTIVITYDATE").ToString = "", HttpUtility.HtmlEncode(dtSavedValues.Rows(0).Item("LAD_ACTIVITYDATE").ToString), "") & "' ")

                        strHtml.AppendLine("readonly>")

                    ElseIf drActivityList("LTC_SUBDESC").ToString = "Type of Line" Then

                        ' The runat attribute sits inside a string assigned to InnerHtml, so it
                        ' reaches the browser as ordinary markup. Posted values arrive under the
                        ' name txt_LineType.
                        strHtml.AppendLine("<input type='Text' id='txt_LineType' name='txt_LineType' class='txtBox' ")
                        strHtml.AppendLine("value='" & IIf(Not dtSavedValues.Rows(0).Item("LAC_LINETYPE").ToString = "", HttpUtility.HtmlEncode(dtSavedValues.Rows(0).Item("LAC_LINETYPE").ToString), "") & "' runat='server'>")

                    ElseIf drActivityList("LTC_SUBDESC").ToString = "Laterality" Then

                        ' Each Laterality option is a 20% wide inline label, so all three sit on
                        ' one line. A column holding "Y" makes the option checked.
                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='Right' id='chk_Right' style='margin-right:5px; '")
                        ' Worked case: LAC_LATERALITYRIGHT = "Y" appends "checked" right after the
                        ' style attribute, giving a ticked Right box. Any other value, including
                        ' empty or null, appends nothing.
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_LATERALITYRIGHT").ToString = "Y", "checked", "") & ">Right</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='Left' id='chk_Left' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_LATERALITYLEFT").ToString = "Y", "checked", "") & ">Left</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='Umbilical' id='chk_Umbilical' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_LATERALITYUMBILICAL").ToString = "Y", "checked", "") & ">Umbilical</label>")

                    ElseIf drActivityList("LTC_SUBDESC").ToString = "Site" Then

                        ' The Site options alternate 50% and 49% widths so two labels fit per line
                        ' without explicit breaks. The five options therefore lay out as 2, 2 and
                        ' 1.
                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='Radial' id='chk_Radial' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITERADIAL").ToString = "Y", "checked", "") & ">Radial</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='Femoral' id='chk_Femoral' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEFEMORAL").ToString = "Y", "checked", "") & ">Femoral</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='Umbilicus' id='chk_Umbilicus' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEUMBILICUS").ToString = "Y", "checked", "") & ">Umbilicus</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='Brachial' id='chk_Brachial' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEBRACHIAL").ToString = "Y", "checked", "") & ">Brachial</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='DP' id='chk_DP' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEDORSALISPEDIS").ToString = "Y", "checked", "") & ">Dorsalis pedis</label>")

                    ElseIf drActivityList("LTC_SUBDESC").ToString = "Indication for insertion" Then

                        ' Same pattern as the line type box: encoded saved text, posted under the
                        ' name txt_Indication.
                        strHtml.AppendLine("<input type='Text' id='txt_Indication' name='txt_Indication' class='txtBox' ")
                        strHtml.AppendLine("value='" & IIf(Not dtSavedValues.Rows(0).Item("LAC_INSERTIONINDICATION").ToString = "", HttpUtility.HtmlEncode(dtSavedValues.Rows(0).Item("LAC_INSERTIONINDICATION").ToString), "") & "' runat='server'>")

                    ElseIf drActivityList("LTC_SUBDESC").ToString = "Activity done by" Then

                        ' Both radios share the name rad_User, so at most one of Doctor (D) or
                        ' Nurse (N) is selected. Which one depends on LAC_PERFORMEDBY.
                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strHtml.AppendLine("<input type='radio' id='rad_Dr' name='rad_User' value='D' style='margin-right:5px;'")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_PERFORMEDBY").ToString = "D", "checked", "") & ">Doctor</label>&nbsp;&nbsp;&nbsp;")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strHtml.AppendLine("<input type='radio' id='rad_Nr' name='rad_User' value='N' style='margin-right:5px;'")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_PERFORMEDBY").ToString = "N", "checked", "") & ">Nurse</label>&nbsp;&nbsp;&nbsp;")
                        ' The name box and its hidden code are written only when LAC_PERFORMEDBY
                        ' is "D" or "N". For any other value the row shows just the two unchecked
                        ' radios.
                        If dtSavedValues.Rows(0).Item("LAC_PERFORMEDBY").ToString = "D" Then
                            ' Doctor and nurse share the same ids and names
                            ' (txt_InsertBy/txt_Nurse and hdn_InsertBy/hidn_Nurse), so whatever
                            ' reads them handles both performers in one place. Only this doctor
                            ' variant adds width:50%.
                            strHtml.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' ")
                            strHtml.AppendLine("value='" & IIf(Not dtSavedValues.Rows(0).Item("doc_name").ToString = "", HttpUtility.HtmlEncode(dtSavedValues.Rows(0).Item("doc_name").ToString), "") & "' runat='server'")
                            strHtml.AppendLine(" style='width:50%'>")
                            ' For a doctor the hidden field holds Lac_PerformDoCode, and the
                            ' visible box shows doc_name.
                            strHtml.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' ")
                            strHtml.AppendLine("value='" & IIf(Not dtSavedValues.Rows(0).Item("Lac_PerformDoCode").ToString = "", HttpUtility.HtmlEncode(dtSavedValues.Rows(0).Item("Lac_PerformDoCode").ToString), "") & "'")
                            strHtml.AppendLine("runat='server'/>")
                        ElseIf dtSavedValues.Rows(0).Item("LAC_PERFORMEDBY").ToString = "N" Then
                            ' For a nurse the visible box shows NR_NAME, and the hidden field
                            ' holds LAC_PERFORMUSCODE.
                            strHtml.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' ")
                            strHtml.AppendLine("value='" & IIf(Not dtSavedValues.Rows(0).Item("NR_NAME").ToString = "", HttpUtility.HtmlEncode(dtSavedValues.Rows(0).Item("NR_NAME").ToString), "") & "' runat='server'>")
                            strHtml.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' ")
                            strHtml.AppendLine("value='" & IIf(Not dtSavedValues.Rows(0).Item("LAC_PERFORMUSCODE").ToString = "", HttpUtility.HtmlEncode(dtSavedValues.Rows(0).Item("LAC_PERFORMUSCODE").ToString), "") & "'")
                            strHtml.AppendLine(" runat='server'/>")
                        End If

                    ElseIf drActivityList("LTC_SUBDESC").ToString = "Site Assessment" Then

                        ' The ten Site Assessment checkboxes follow the 50%/49% pairing, giving
                        ' five lines of two. Each box is ticked only by a "Y" in its own
                        ' LAC_SITEASSESS column.
                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='NCI' id='chk_NCI' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEASSESSNORMAL").ToString = "Y", "checked", "") & ">Normal, Clean & Intact</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='Redness' id='chk_Redness' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEASSESSREDNESS").ToString = "Y", "checked", "") & ">Redness</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='Leaking' id='chk_Leaking' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEASSESSLEAKING").ToString = "Y", "checked", "") & ">Leaking</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='Oozing' id='chk_Oozing' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEASSESSOOZING").ToString = "Y", "checked", "") & ">Oozing</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='ABF' id='chk_ABF' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEASSESSBACKFLOWABSENCE").ToString = "Y", "checked", "") & ">Absence of back flow</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='DDI' id='chk_DDI' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEASSESSDRYINTACTDRESS").ToString = "Y", "checked", "") & ">Dressing dry & intact</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='Swelling' id='chk_Swelling' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEASSESSSWELLING").ToString = "Y", "checked", "") & ">Swelling</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='PO' id='chk_PO' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEASSESSPARTIALLYOUT").ToString = "Y", "checked", "") & ">Partially Out</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='Kinked' id='chk_Kinked' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEASSESSKINKED").ToString = "Y", "checked", "") & ">Kinked</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='AR' id='chk_AR' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITEASSESSACCIDENLREMOVAL").ToString = "Y", "checked", "") & ">Accidental Removal</label>")

                    ElseIf drActivityList("LTC_SUBDESC").ToString = "Site/Line Care" Then

                        ' The Site/Line Care options use the same paired widths, plus an explicit
                        ' <br> after each 49% label.
                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='LS' id='chk_LS' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITECARELINESECURED").ToString = "Y", "checked", "") & ">Line Secured</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='SC' id='chk_SC' style='margin-right:5px; '")
                        ' This <br> ends the first pair. The nine options therefore render as four
                        ' full lines and a single Dressing applied box on the fifth.
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITECARESITECLEANED").ToString = "Y", "checked", "") & ">Site Cleaned</label><br>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='TDA' id='chk_TDA' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITECARETRANSPDRESSAPPLIED").ToString = "Y", "checked", "") & ">Transparent Dressing Applied</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='IF' id='chk_IF' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITECAREINTERMITTENTFLUSH").ToString = "Y", "checked", "") & ">Intermittent Flushing</label><br>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='PBF' id='chk_PBF' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITECAREPRESSUREBAGIVFLUID").ToString = "Y", "checked", "") & ">Pressure bag & IV fluid connected</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='DC' id='chk_DC' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITECAREDRESSINGCHANGED").ToString = "Y", "checked", "") & ">Dressing changed</label><br>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='LR' id='chk_LR' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITECARELINEREMOVED").ToString = "Y", "checked", "") & ">Line removed</label>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='HA' id='chk_HA' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITECAREHEMOSTASISACHIEVED").ToString = "Y", "checked", "") & ">Hemostasis achieved</label><br>")

                        strHtml.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strHtml.AppendLine("<input type='checkbox' value='DA' id='chk_DA' style='margin-right:5px; '")
                        strHtml.AppendLine("" & IIf(dtSavedValues.Rows(0).Item("LAC_SITECAREDRESSINGAPPLIED").ToString = "Y", "checked", "") & ">Dressing applied</label>")


                    ElseIf drActivityList("LTC_SUBDESC").ToString = "Others" Then

                        ' AppendLine puts a newline right after the opening textarea tag. HTML
                        ' parsing drops a newline at that position, so the saved remarks show
                        ' without a leading blank line.
                        strHtml.AppendLine("<textarea id='txt_Others' name='txt_Other' rows='4' cols='90' style='max-width:98%;'>")
                        ' The encoded remarks become the textarea's content, and the closing tag
                        ' follows directly with no trailing newline.
                        strHtml.AppendLine("" & IIf(Not dtSavedValues.Rows(0).Item("LAC_OTHERREMARKS").ToString = "", HttpUtility.HtmlEncode(dtSavedValues.Rows(0).Item("LAC_OTHERREMARKS").ToString), "") & "</textarea>")


                    End If

                    ' Every table row is closed here, whichever branch ran, including headlines
                    ' that matched no branch.
                    strHtml.AppendLine("</td>")
                    strHtml.AppendLine("</tr>")

                Next

                strHtml.AppendLine("</table>")

                ' The div is filled only after the whole table has been built. An exception in the
                ' loop therefore never leaves half a table on the page.
                DivFormView.InnerHtml = strHtml.ToString
                ' Removing the display style undoes any display:none on the div, so the form
                ' becomes visible.
                DivFormView.Attributes.CssStyle.Remove("display")

                ' The activity panel is shown and the previous-entries panel is hidden, so only
                ' the loaded record is displayed.
                DivActivity.Attributes.CssStyle.Remove("display")
                DivPrevious.Attributes.CssStyle.Add("display", "none")

                ' The first saved row's Lcn_Slno and Lan_Slno are carried in hidden fields so
                ' later postbacks can refer to the same record.
                hidLcnSlno.Value = dtSavedValues.Rows(0).Item("Lcn_Slno").ToString
                hidFormSlno.Value = dtSavedValues.Rows(0).Item("Lan_Slno").ToString
            End If
        Catch ex As Exception
            ' The exception is logged with the method name, message, requested URL and source,
            ' then swallowed. The page goes on rendering with whatever state was reached before
            ' the failure.
            _genFun.AddToLogFile("Method Name : " & MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub

End Class
