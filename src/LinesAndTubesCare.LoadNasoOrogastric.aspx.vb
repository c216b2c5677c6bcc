' Renders the saved naso/orogastric tube record with a given serial number as an HTML form inside
' DivFormView. The business object returns the record, whose activity code selects the dropdown
' entry; that entry's text, with hidSelectedText, fetches the list of section headings. Each
' heading becomes one table row, filled with inputs prefilled from the record's first row. The
' method then shows the form and activity panels, hides the previous-entries panel, and keeps the
' record keys in hidden fields. Any exception is logged and swallowed, so callers never see it.
Imports System.Web.UI
Imports Microsoft.VisualBasic
Imports System.Web.UI.WebControls
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Text

Partial Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

#Region "Global Declaration"
#End Region

    ''' <summary>
    ''' Works only through side effects on page controls and returns nothing. When no record matches
    ''' SerialNo, the form panel stays empty, and the panel visibility and hidden key fields keep
    ''' their earlier state.
    ''' </summary>
    Public Sub LoadNasoOrogastricTube(ByVal SerialNo As String)
        ' dt holds the tube record itself; dt1 holds the headings that decide which rows are drawn
        ' and in what order.
        Dim StrBuild As New StringBuilder, dt As New DataTable, dt1 As New DataTable
        Dim _objLinesAndTubesCare As New LinesAndTubesCareBLL
        Try
            StrBuild.Append("")
            ' Cleared before any lookup, so a missing record, or an exception before the final
            ' assignment, leaves an empty panel instead of the previously loaded record.
            DivFormView.InnerHtml = ""
            dt = _objLinesAndTubesCare.GetNasoOrogastricTube(SerialNo, "")
            ' Only row 0 is read from here on; any further rows in dt are ignored.
            If dt.Rows.Count > 0 Then
                ' ListControl throws ArgumentOutOfRangeException when the value is not among the
                ' dropdown's items, and this code then ends in the Catch block with nothing
                ' rendered.
                ddlActivity.SelectedValue = dt.Rows(0).Item("LNC_ACTIVITY").ToString
                ' hidInsertSlno is written only for activity code "A". For any other code it keeps
                ' whatever value it already held.
                If dt.Rows(0).Item("LNC_ACTIVITY").ToString = "A" Then
                    hidInsertSlno.Value = SerialNo
                End If

                ' Must run after the dropdown is set above, because SelectedItem.Text comes from
                ' that selection. hidSelectedText must already hold its value before this method
                ' is called.
                dt1 = _objLinesAndTubesCare.GetLeftHeadlines(hidSelectedText.Value, ddlActivity.SelectedItem.Text)

                StrBuild.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")
                ' Each heading yields exactly one two-cell row. A heading that matches none of the
                ' branches below still gets its label and an empty second cell.
                For Each row As DataRow In dt1.Rows
                    StrBuild.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" & row("LTC_SUBDESC").ToString & "</td>")
                    StrBuild.AppendLine("<td style='padding:5px;'>")
                    ' Headings are matched by exact, case-sensitive text, so a wording change in
                    ' the heading data silently drops that row's inputs.
                    If row("LTC_SUBDESC").ToString = "Activity date and time" Then
                        StrBuild.AppendLine("<input type='textbox' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' ")
                        ' IIf evaluates both branches before choosing, so HtmlEncode always runs.
                        ' An empty or null date gives value='' either way.
                        StrBuild.AppendLine("value='" & IIf(dt.Rows(0).Item("LND_ACTIVITYDATE").ToString <> "", Server.HtmlEncode(dt.Rows(0).Item("LND_ACTIVITYDATE").ToString), "") & "' ")
                        StrBuild.AppendLine("readonly>")
                    ElseIf row("LTC_SUBDESC").ToString = "Size" Then
                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        ' Every checkbox is checked only when its column's text is exactly "Y".
                        ' "N", a lowercase "y", or a database null (DBNull.ToString gives "") all
                        ' render unchecked.
                        StrBuild.AppendLine("<input type='checkbox' id='chk_5F' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_SIZE5F").ToString = "Y", "checked", "") & ">5F</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_6F' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_SIZE6F").ToString = "Y", "checked", "") & ">6F</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_8F' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_SIZE8F").ToString = "Y", "checked", "") & ">8F</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_10F' style='margin-right:5px; '")
                        ' Each label takes 20% of the width, so the line break after 10F splits
                        ' the eight sizes into two lines of four: 5F to 10F, then 12F to 18F.
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_SIZE10F").ToString = "Y", "checked", "") & ">10F</label><br>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_12F' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_SIZE12F").ToString = "Y", "checked", "") & ">12F</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_14F' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_SIZE14F").ToString = "Y", "checked", "") & ">14F</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_16F' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_SIZE16F").ToString = "Y", "checked", "") & ">16F</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_18F' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_SIZE18F").ToString = "Y", "checked", "") & ">18F</label>")

                    ElseIf row("LTC_SUBDESC").ToString = "Inserted Through" Then
                        ' Three entry routes, each label 30% wide, so all three fit on one line.
                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_RNostril' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_INSERTEDTHRUGHRIGHTNOSTRIL").ToString = "Y", "checked", "") & ">Right Nostril</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_LNostril' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_INSERTEDTHRUGHLEFTNOSTRIL").ToString = "Y", "checked", "") & ">Left Nostril</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_Oral' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_INSERTEDTHRUGHORALACTIVITY").ToString = "Y", "checked", "") & ">Oral Activity</label>")

                    ElseIf row("LTC_SUBDESC").ToString = "Tube Placement" Then
                        ' Alternating 50% and 49% widths pair the six placement options into three
                        ' lines of two. The 49% leaves room so the pairs do not wrap.
                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_IntactPatent' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_TUBEPLACEINTACT").ToString = "Y", "checked", "") & ">Intact & Patent</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_InStomach' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_TUBEPLACESTOMACH").ToString = "Y", "checked", "") & ">Placed in Stomach</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_Kinked' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_TUBEPLACEKINKED").ToString = "Y", "checked", "") & ">Kinked</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_Occlusion' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_TUBEPLACEOCCLUSION").ToString = "Y", "checked", "") & ">Occlusion</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_Dislodged' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_TUBEPLACEDISLODGED").ToString = "Y", "checked", "") & ">Dislodged</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_AccidentRemoval' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_TUBEPLACEACCIDENTALREMOVAL").ToString = "Y", "checked", "") & ">Accidental Removal</label>")

                    ElseIf row("LTC_SUBDESC").ToString = "Confirmation" Then
                        ' Three confirmation methods at 20% each, sharing a single line.
                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_Aspiration' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_CONFIRMATIONASPIRATION").ToString = "Y", "checked", "") & ">Aspiration</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_Ascultation' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_CONFIRMATIONASCULTATION").ToString = "Y", "checked", "") & ">Ascultation</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_XRay' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_CONFIRMATIONXRAY").ToString = "Y", "checked", "") & ">X ray</label>")

                    ElseIf row("LTC_SUBDESC").ToString = "Care" Then
                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_Flushed' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_CAREFLUSHED").ToString = "Y", "checked", "") & ">Flushed</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_Secured' style='margin-right:5px; '")
                        ' The break after Secured ends the first pair. Continuous Drainage and
                        ' Adhesive changed then share the next line, and Removed sits alone on the
                        ' last.
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_CARESECURED").ToString = "Y", "checked", "") & ">Secured</label><br>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_ContinuousDrainage' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_CARECONTINUOUSDRAINAGE").ToString = "Y", "checked", "") & ">Continuous Drainage</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_AdhesiveChanged' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_CAREADHESIVECHANGED").ToString = "Y", "checked", "") & ">Adhesive changed</label>")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StrBuild.AppendLine("<input type='checkbox' id='chk_Removed' style='margin-right:5px; '")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_CAREREMOVED").ToString = "Y", "checked", "") & ">Removed</label>")

                    ElseIf row("LTC_SUBDESC").ToString = "Others" Then
                        StrBuild.AppendLine("<textarea id='txt_Others' name='txt_Other' rows='4' cols='90' style='max-width:98%;'")
                        ' The remark is trimmed and HTML-encoded and placed as the textarea's
                        ' content. An empty remark leaves the textarea blank.
                        StrBuild.AppendLine(">" & IIf(dt.Rows(0).Item("LNC_OTHERREMARKS").ToString <> "", Server.HtmlEncode(dt.Rows(0).Item("LNC_OTHERREMARKS").ToString.Trim), "") & "")
                        StrBuild.AppendLine("</textarea>")

                    ElseIf row("LTC_SUBDESC").ToString = "Activity done by" Then
                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        ' Both radios share the name rad_User, so a browser allows only one of
                        ' Doctor (D) or Nurse (N) to be selected.
                        StrBuild.AppendLine("<input type='radio' id='rad_Dr' name='rad_User' value='D' style='margin-right:5px;'")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_PERFORMEDBY").ToString = "D", "checked", "") & ">Doctor</label>&nbsp;&nbsp;&nbsp;")

                        StrBuild.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StrBuild.AppendLine("<input type='radio' id='rad_Nr' name='rad_User' value='N' style='margin-right:5px;'")
                        StrBuild.AppendLine("" & IIf(dt.Rows(0).Item("LNC_PERFORMEDBY").ToString = "N", "checked", "") & ">Nurse</label>&nbsp;&nbsp;&nbsp;")
                        ' The performer's name box and hidden code are rendered only for codes "D"
                        ' or "N". Any other value shows both radios unchecked and no name box.
                        If dt.Rows(0).Item("LNC_PERFORMEDBY").ToString = "D" Then
                            ' The doctor branch takes the name from doc_name and the code from
                            ' Lnc_PerformDoCode. It reuses the element ids txt_InsertBy and
                            ' hdn_InsertBy, so script looking up those ids finds them whichever
                            ' performer type was saved.
                            StrBuild.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' ")
                            StrBuild.AppendLine("value='" & IIf(dt.Rows(0).Item("doc_name").ToString <> "", Server.HtmlEncode(dt.Rows(0).Item("doc_name").ToString), "") & "' runat='server'")
                            StrBuild.AppendLine(" style='width:50%'>")
                            ' The hidden input carries the performer's code beside the visible
                            ' name, so the name can be shown while the code travels with the form.
                            StrBuild.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' ")
                            StrBuild.AppendLine("value='" & IIf(dt.Rows(0).Item("Lnc_PerformDoCode").ToString <> "", Server.HtmlEncode(dt.Rows(0).Item("Lnc_PerformDoCode").ToString), "") & "'")
                            StrBuild.AppendLine(" runat='server'/>")

                        ElseIf dt.Rows(0).Item("LNC_PERFORMEDBY").ToString = "N" Then
                            ' The nurse branch reads NR_NAME and LNC_PERFORMUSCODE instead. It
                            ' keeps the same ids and names and omits the 50% width set in the
                            ' doctor branch.
                            StrBuild.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' ")
                            StrBuild.AppendLine("value='" & IIf(dt.Rows(0).Item("NR_NAME").ToString <> "", Server.HtmlEncode(dt.Rows(0).Item("NR_NAME").ToString), "") & "' runat='server'>")
                            StrBuild.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' ")
                            StrBuild.AppendLine("value='" & IIf(dt.Rows(0).Item("LNC_PERFORMUSCODE").ToString <> "", Server.HtmlEncode(dt.Rows(0).Item("LNC_PERFORMUSCODE").ToString), "") & "'")
                            StrBuild.AppendLine(" runat='server'/>")
                        End If
                    End If
                    ' Closed for every heading whatever branch ran, so the table stays well formed
                    ' even for headings with no inputs.
                    StrBuild.AppendLine("</td>")
                    StrBuild.AppendLine("</tr>")
                Next
                StrBuild.AppendLine("</table>")
                ' Assigned once, only after the whole table is built. A failure partway through
                ' the loop therefore leaves the panel empty, as cleared at the start.
                DivFormView.InnerHtml = StrBuild.ToString
                ' Removing the inline display property reveals DivFormView and DivActivity if they
                ' were hidden with display:none. DivPrevious is hidden in its place.
                DivFormView.Attributes.CssStyle.Remove("display")
                DivActivity.Attributes.CssStyle.Remove("display")
                DivPrevious.Attributes.CssStyle.Add("display", "none")
                ' Lcn_Slno and LNN_SLNO are kept in hidden fields so later postbacks know which
                ' record and form this view belongs to. Both are set only when a record was found.
                hidLcnSlno.Value = dt.Rows(0).Item("Lcn_Slno").ToString
                hidFormSlno.Value = dt.Rows(0).Item("LNN_SLNO").ToString
            End If
        Catch ex As Exception
            ' The log entry combines the method name, exception message, request URL and exception
            ' source. The exception is not rethrown, so the page carries on with whatever state
            ' was reached before the failure.
            _genFun.AddToLogFile("Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception Name: " + ex.Message + " Exception Path : " + Request.RawUrl + " Exception Source : " + ex.Source, ex, "", "")
        End Try
    End Sub

#Region "Page Designer Code"

#End Region

End Class
