' Builds a read-only style form for one saved drain/tube care record and writes it into the page.
' LoadDrainsTubes fetches the record by serial number and uses only its first row. It then fetches
' a list of headlines and emits one table row per headline, choosing the input block from the
' headline's description text and prefilling each control from the record. After the markup is
' assigned, it shows the form and activity areas, hides the previous-entries area, and stores
' record keys in hidden fields. Any exception is logged and swallowed.
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Web.Services
Imports System.Web.Script.Serialization
Partial Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

#Region "Page Load"
#Region "LinesAndTubes"
    ''' <summary>
    ''' Renders the stored record for SerialNo into DivFormView. When the lookup returns no rows,
    ''' the method leaves the div empty and changes neither visibility nor the hidden fields.
    ''' </summary>
    Sub LoadDrainsTubes(ByVal SerialNo As String)
        ' The markup is accumulated here and is assigned to the div only once the table is
        ' complete, so a failure partway through never leaves half a table on the page.
        Dim str As New System.Text.StringBuilder
        Dim dtHeadlines As New DataTable
        Dim dtTempDrainTubes As New DataTable
        Dim objTube As New Cylaza.Sysatro.CAS.Domain.LinesAndTubesCareBLL
        Try
            str.Append("")
            ' The div is cleared before the lookup. If no record is found, or an exception occurs
            ' before the markup is assigned, the div shows nothing instead of a form left over
            ' from an earlier call.
            DivFormView.InnerHtml = ""
            ' The lookup takes SerialNo with an empty second argument. Every later read uses
            ' Rows(0), so any additional rows are ignored.
            dtTempDrainTubes = objTube.GetDrainsTubes(SerialNo, "")
            If dtTempDrainTubes.Rows.Count > 0 Then
                ' The record's activity code must be in ddlActivity before the headline lookup
                ' below, because that lookup reads SelectedItem.Text. If the code is not one of
                ' the list's values, ASP.NET throws here and the catch block logs it.
                ddlActivity.SelectedValue = dtTempDrainTubes.Rows(0).Item("LDC_ACTIVITY").ToString
                ' hidInsertSlno is set only for activity "A". For any other activity it keeps
                ' whatever value it already had.
                If dtTempDrainTubes.Rows(0).Item("LDC_ACTIVITY").ToString = "A" Then
                    hidInsertSlno.Value = SerialNo
                End If
                ' The headlines depend on the client-side hidden selection and on the activity
                ' text just selected. Each returned row becomes one row of the form.
                dtHeadlines = objTube.GetLeftHeadlines(hidSelectedText.Value, ddlActivity.SelectedItem.Text)
                str.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")
                ' LTC_SUBDESC serves both as the left-hand label and as the key that picks an
                ' input block. The comparisons are exact and case-sensitive, so a description
                ' matching none of them produces a row with an empty value cell.
                For Each drHead As DataRow In dtHeadlines.Rows
                    str.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" & drHead("LTC_SUBDESC").ToString & "</td>")
                    str.AppendLine("<td style='padding:5px;'>")
                    If drHead("LTC_SUBDESC").ToString = "Activity date and time" Then
                        ' The date box is readonly, and the placeholder documents the expected
                        ' display format. IIf evaluates both branches, so HtmlEncode also runs on
                        ' empty values; this is harmless. An empty LDD_ACTIVITYDATE yields
                        ' value=''.
                        str.AppendLine("<input type='textbox' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' ")
                        str.AppendLine("value='" & IIf(dtTempDrainTubes.Rows(0).Item("LDD_ACTIVITYDATE").ToString <> "", Server.HtmlEncode(dtTempDrainTubes.Rows(0).Item("LDD_ACTIVITYDATE").ToString), "") & "' ")
                        str.AppendLine("readonly>")
                    ElseIf drHead("LTC_SUBDESC").ToString = "Type of Tube/Drain" Then
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        ' No option is marked selected. The stored type appears only in
                        ' data-showType, so without client code that reads that attribute the
                        ' browser shows the first option, "Chest tube".
                        str.AppendLine("<select name='Type' id='ddl_Type' data-showType='" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBETYPE").ToString <> "", Server.HtmlEncode(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBETYPE").ToString), "") & "'><option value='ChestTube'>Chest tube</option>")
                        str.AppendLine("<option value='PigTailDrain'>Pig tail drain</option><option value='CorrigatedDrain'>Corrigated drain</option>")
                        str.AppendLine("<option value='RubberCatheter'>Rubber catheter</option><option value='NephrostomyTube'>Nephrostomy tube</option>")
                        str.AppendLine("<option value='EpiduralDrain'>Epidural drain</option><option value='ICPDrain'>ICP drain</option>")
                        str.AppendLine("<option value='HemovacDrain'>Hemovac drain</option><option value='WoundDrain'>Wound drain</option>")
                        str.AppendLine("<option value='AsciticFluidDrain'>Ascitic fluid drain</option><option value='PleuralDrain'>Pleural drain</option>")
                        str.AppendLine("<option value='SuprapubicCatheter'>Suprapubic catheter</option><option value='Others'>Others</option>")
                        str.AppendLine("<option value='LumbarDrain'>Lumbar drain</option></select></label>")

                    ElseIf drHead("LTC_SUBDESC").ToString = "Activity done by" Then
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        ' The two radios share the name rad_User, so at most one is active. Each
                        ' one is checked only when LDC_PERFORMEDBY equals its value, "D" or "N".
                        str.AppendLine("<input type='radio' id='rad_Dr' name='rad_User' value='D' style='margin-right:5px;'")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_PERFORMEDBY").ToString() = "D", "checked", "") & ">Doctor</label>&nbsp;&nbsp;&nbsp;")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        str.AppendLine("<input type='radio' id='rad_Nr' name='rad_User' value='N' style='margin-right:5px;'")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_PERFORMEDBY").ToString = "N", "checked", "") & ">Nurse</label>&nbsp;&nbsp;&nbsp;")
                        ' The performer code decides which name and code columns fill the text box
                        ' and hidden input. "D" uses doc_name and Ldc_PerformDoCode, while "N"
                        ' uses NR_NAME and LDC_PERFORMUSCODE. Any other value, including empty,
                        ' emits only the two radios, with no name box.
                        If dtTempDrainTubes.Rows(0).Item("LDC_PERFORMEDBY").ToString = "D" Then
                            str.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' ")
                            ' Because this markup is a string assigned to InnerHtml,
                            ' runat='server' is sent to the browser as an ordinary attribute.
                            ' These inputs are not server controls and are not reachable from
                            ' code-behind.
                            str.AppendLine("value='" & IIf(dtTempDrainTubes.Rows(0).Item("doc_name").ToString <> "", Server.HtmlEncode(dtTempDrainTubes.Rows(0).Item("doc_name").ToString), "") & "' runat='server'")
                            str.AppendLine(" style='width:50%'>")
                            str.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' ")
                            str.AppendLine("value='" & IIf(dtTempDrainTubes.Rows(0).Item("Ldc_PerformDoCode").ToString <> "", Server.HtmlEncode(dtTempDrainTubes.Rows(0).Item("Ldc_PerformDoCode").ToString), "") & "'")
                            str.AppendLine(" runat='server'/>")

                        ElseIf dtTempDrainTubes.Rows(0).Item("LDC_PERFORMEDBY").ToString = "N" Then
                            ' The nurse branch reuses the same ids, txt_InsertBy and hdn_InsertBy,
                            ' so client code finds the box the same way whichever performer is
                            ' stored. Only one branch ever runs.
                            str.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' ")
                            str.AppendLine("value='" & IIf(dtTempDrainTubes.Rows(0).Item("NR_NAME").ToString <> "", Server.HtmlEncode(dtTempDrainTubes.Rows(0).Item("NR_NAME").ToString), "") & "' runat='server'>")
                            str.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' ")
                            str.AppendLine("value='" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_PERFORMUSCODE").ToString <> "", Server.HtmlEncode(dtTempDrainTubes.Rows(0).Item("LDC_PERFORMUSCODE").ToString), "") & "'")
                            str.AppendLine(" runat='server'/>")
                        End If
                    ElseIf drHead("LTC_SUBDESC").ToString = "Tube/Drain Assessment" Then
                        ' Each assessment checkbox is checked only when its column is exactly "Y".
                        ' "N", empty, or a database null (whose ToString is empty) all leave it
                        ' unchecked. Example: INTACT "Y" with KINKED "" renders only "Intact &
                        ' Patent" checked.
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_IntactPatent' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBEASSESSINTACT").ToString = "Y", "checked", "") & ">Intact & Patent</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_Kinked' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBEASSESSKINKED").ToString = "Y", "checked", "") & ">Kinked</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_Occluded' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBEASSESSOCCLUDED").ToString = "Y", "checked", "") & ">Occluded</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_Dislodged' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBEASSESSDISLODGED").ToString = "Y", "checked", "") & ">Dislodged</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_DrainingAdequate' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBEASSESSADEQUATE").ToString = "Y", "checked", "") & ">Draining Adequate</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_NotDraining' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBEASSESSNOTDRAINING").ToString = "Y", "checked", "") & ">Not Draining</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_IncreasedDrain' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBEASSESSINCREASED").ToString = "Y", "checked", "") & ">Increased Drain</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_Oscillating' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBEASSESSOSCILLATING").ToString = "Y", "checked", "") & ">Oscillating</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_Tidaling' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBEASSESSTIDALING").ToString = "Y", "checked", "") & ">Tidaling</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_Leaking' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBEASSESSLEAKING").ToString = "Y", "checked", "") & ">Leaking</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_AccidentRemoval' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINTUBEASSESSACCIREMVL").ToString = "Y", "checked", "") & ">Accidental Removal</label>")
                    ElseIf drHead("LTC_SUBDESC").ToString = "Colour of the Drain" Then
                        ' The colour row offers only two flags, each following the same "Y" means
                        ' checked rule.
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_Bloody' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINCOLORBLOODY").ToString = "Y", "checked", "") & ">Bloody</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_BloodTinged' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_DRAINCOLORBLOODTINGED").ToString = "Y", "checked", "") & ">Blood Tinged</label>")

                    ElseIf drHead("LTC_SUBDESC").ToString = "Gauge" Then
                        ' The six checkboxes carry repeated values Single, Double and Triple, so
                        ' only their ids tell them apart. Their checked state comes from six
                        ' separate LDC_GAUGE columns.
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        str.AppendLine("<input type='checkbox' value='Single' id='chk_Serous' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_GAUGESEROUS").ToString = "Y", "checked", "") & ">Serous</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        str.AppendLine("<input type='checkbox' value='Double' id='chk_Serosaguinous' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_GAUGESEROSAGUINOUS").ToString = "Y", "checked", "") & ">Serosaguinous</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        str.AppendLine("<input type='checkbox' value='Triple' id='chk_StrawColoured' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_GAUGESTRAWCOLOURED").ToString = "Y", "checked", "") & ">Straw coloured</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        str.AppendLine("<input type='checkbox' value='Single' id='chk_ClearFluid' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_GAUGECLEARFLUID").ToString = "Y", "checked", "") & ">Clear Fluid</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        str.AppendLine("<input type='checkbox' value='Double' id='chk_Cloudy' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_GAUGECLOUDY").ToString = "Y", "checked", "") & ">Cloudy</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        str.AppendLine("<input type='checkbox' value='Triple' id='chk_Yellow' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_GAUGEYELLOW").ToString = "Y", "checked", "") & ">Yellow</label>")
                    ElseIf drHead("LTC_SUBDESC").ToString = "Care" Then
                        ' The width pairs of 50% and 49% place two boxes per line. The explicit
                        ' <br> after Secured forces the break so that Continuous Drainage starts a
                        ' new line.
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_Flushed' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_CAREFLUSHED").ToString = "Y", "checked", "") & ">Flushed</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_Secured' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_CARESECURED").ToString = "Y", "checked", "") & ">Secured</label><br>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_ContinuousDrainage' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_CARECONTINUOUSDRAIN").ToString = "Y", "checked", "") & ">Continuous Drainage</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_AdhesiveChanged' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_CAREADHESIVECHANGED").ToString = "Y", "checked", "") & ">Adhesive changed</label>")
                        str.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        str.AppendLine("<input type='checkbox' id='chk_Removed' style='margin-right:5px; '")
                        str.AppendLine("" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_CAREREMOVED").ToString = "Y", "checked", "") & ">Removed</label>")
                    ElseIf drHead("LTC_SUBDESC").ToString = "Other" Then
                        ' The remarks are trimmed and then HTML-encoded before being placed
                        ' between the textarea tags. Leading and trailing whitespace is therefore
                        ' lost, and characters such as < display as text instead of closing the
                        ' element.
                        str.AppendLine("<textarea id='txt_Others' name='txt_Other' rows='4' cols='90' style='max-width:98%;'")
                        str.AppendLine(">" & IIf(dtTempDrainTubes.Rows(0).Item("LDC_OTHERREMARKS").ToString <> "", Server.HtmlEncode(dtTempDrainTubes.Rows(0).Item("LDC_OTHERREMARKS").ToString.Trim), "") & "")
                        str.AppendLine("</textarea>")
                    End If
                    ' Every headline row closes its cell and row here, even when no branch
                    ' matched, so the table structure stays balanced.
                    str.AppendLine("</td>")
                    str.AppendLine("</tr>")
                Next
                str.AppendLine("</table>")
                ' This is the only assignment of the built markup. It happens only after every
                ' headline has been processed without error.
                DivFormView.InnerHtml = str.ToString()

                ' Removing the inline display style lets the form and activity areas fall back to
                ' their stylesheet display, while the previous-entries area is hidden explicitly.
                ' The page switches from list view to form view only when a record was found.
                DivFormView.Attributes.CssStyle.Remove("display")
                DivActivity.Attributes.CssStyle.Remove("display")
                DivPrevious.Attributes.CssStyle.Add("display", "none")
                ' These keys come from the same first row and are kept in hidden fields for later
                ' requests. They are set after the markup, so an exception here (for example a
                ' missing column) leaves the form visible but the keys unchanged from their
                ' earlier values.
                hidLcnSlno.Value = dtTempDrainTubes.Rows(0).Item("Lcn_Slno").ToString
                hidFormSlno.Value = dtTempDrainTubes.Rows(0).Item("LDN_SLNO").ToString
            End If
        Catch ex As Exception
            ' Failures are logged with the method name, message, request URL and source, then
            ' suppressed. The caller receives no error, and the page shows whatever state was
            ' reached before the exception.
            _genFun.AddToLogFile("Method Name : " & Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub

#End Region
#End Region
End Class
