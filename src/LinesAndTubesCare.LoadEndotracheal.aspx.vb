' Builds an editable HTML form for one endotracheal tube care record and places it in DivFormView.
' The record is fetched by serial number through LinesAndTubesCareBLL. A second query returns
' headline rows, keyed by hidSelectedText and the chosen activity's display text. Each headline
' becomes one table row, and its LTC_SUBDESC text decides which inputs go into that row,
' pre-filled from the first record row. The work depends on page state: ddlActivity must be set
' from the record before the headline query runs, because its selected text drives that query.
' Once the table is built, the method changes panel visibility and stores the record keys in
' hidden fields.
Imports System.Drawing
Imports System.Text
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Web.UI


Partial Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

#Region "Tab : Endotracheal Tube"


    ''' <summary>
    ''' SerialNo selects the record to show. Nothing is returned; all output goes into page
    ''' controls. When the query returns no rows, the only visible change is that DivFormView is
    ''' emptied.
    ''' </summary>
    Public Sub LoadEndotrachealTubeCare(ByVal SerialNo As String)
        ' The builder collects the whole table and is copied into DivFormView only once, after the
        ' loop. If an exception is thrown partway through, none of the partial markup reaches the
        ' page.
        Dim sb As New System.Text.StringBuilder()
        Dim dtHeadlines As New DataTable
        Dim dt As New DataTable
        Try

            Dim objLinesAndTubesCareBLL As New LinesAndTubesCareBLL
            sb.Append("")
            ' The div is cleared before the query runs. An empty result or a failure therefore
            ' leaves a blank form rather than markup left over from an earlier record.
            DivFormView.InnerHtml = ""

            ' Only row 0 of the result is ever read. Every Item("...") lookup below needs its
            ' column to exist in this table, because a missing column throws and ends the whole
            ' render in the Catch block. A DBNull value becomes an empty string through ToString,
            ' so null and blank columns are treated the same throughout.
            dt = objLinesAndTubesCareBLL.GetEndotrachealTubeCare(SerialNo, "")
            ' With zero rows, the panels, the dropdown and the hidden fields are all left
            ' unchanged.
            If dt.Rows.Count > 0 Then
                ' Setting SelectedValue to a code that is not among the dropdown's items throws
                ' ArgumentOutOfRangeException. That exception is caught and logged below, and no
                ' form is shown.
                ddlActivity.SelectedValue = dt.Rows(0).Item("LEC_ACTIVITY").ToString()
                ' hidInsertSlno receives the serial number only for activity code "A". For any
                ' other code it is left untouched and keeps whatever value it already held.
                If dt.Rows(0).Item("LEC_ACTIVITY").ToString() = "A" Then
                    hidInsertSlno.Value = SerialNo
                End If

                ' This call must come after the dropdown is set, because SelectedItem.Text now
                ' reflects the record's activity. The returned rows decide which sections appear
                ' and in what order.
                dtHeadlines = objLinesAndTubesCareBLL.GetLeftHeadlines(hidSelectedText.Value, ddlActivity.SelectedItem.Text)
                ' A single fixed-layout table holds every section. The first column is the
                ' headline and the second holds that headline's inputs.
                sb.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")
                ' Each headline produces exactly one row. A description that matches none of the
                ' branches below still gets its row, but with an empty input cell.
                For Each dr As DataRow In dtHeadlines.Rows
                    ' Check condition for headline text
                    sb.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" & System.Web.HttpUtility.HtmlEncode(dr("LTC_SUBDESC").ToString) & "</td>")
                    sb.AppendLine("<td style='padding:5px;'>")
                    ' Branches are chosen by comparing the headline text with fixed strings. If
                    ' the stored headline wording changes, that row silently loses its inputs.
                    If dr("LTC_SUBDESC").ToString() = "Activity date and time" Then
                        ' The date box is read-only in the page. The placeholder shows the
                        ' expected format when no value is stored.
                        sb.AppendLine("<input type='textbox' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' ")
                        ' An empty column gives value=''; otherwise the text is encoded before
                        ' being placed inside the single-quoted attribute. For example, a stored
                        ' date string is written out as-is apart from encoding.
                        sb.AppendLine("value='" & IIf(dt.Rows(0).Item("LED_ACTIVITYDATE").ToString() <> "", System.Web.HttpUtility.HtmlEncode(dt.Rows(0).Item("LED_ACTIVITYDATE").ToString()), "") & "' ")
                        sb.AppendLine("readonly>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Readiness prior Insertion" Then
                        ' Every checkbox in this method follows one pattern: it is checked only
                        ' when its column equals "Y" exactly. Any other value, including null or
                        ' lowercase "y", leaves it unchecked. Wrapping each input in a label lets
                        ' a click on the text toggle the box.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Sedated' style='margin-right:5px; '")
                        ' The concatenation adds the optional checked attribute and then closes
                        ' the input tag before the label text.
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_READINESSSEDATED").ToString() = "Y", "checked", "") & ">Sedated</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Accessory' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_READINESSAPPROPRIATE").ToString() = "Y", "checked", "") & ">Appropriate ET tube, Laryngoscope & other accessories</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Suction' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_READINESSSUCTION").ToString() = "Y", "checked", "") & ">Suction</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_ACO' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_READINESSAMBUCONNECTED").ToString() = "Y", "checked", "") & ">Ambu connected Oxygen</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_VentStandBy' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_READINESSVENTILATORSTANDBY").ToString() = "Y", "checked", "") & ">Ventilator stand by</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_NA' style='margin-right:5px; '")
                        ' The Not applicable flag is just another independent checkbox. Nothing in
                        ' this markup clears the other readiness boxes when it is ticked.
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_READINESSNA").ToString() = "Y", "checked", "") & ">Not applicable</label><br>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Activity done by" Then
                        ' Both radio buttons share the name rad_User, so the browser lets only one
                        ' be selected. Their values D and N are the same codes compared against
                        ' LEC_PERFORMEDBY.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='radio' id='rad_Dr' name='rad_User' value='D' style='margin-right:5px;'")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_PERFORMEDBY").ToString() = "D", "checked", "") & ">Doctor</label>&nbsp;&nbsp;&nbsp;")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='radio' id='rad_Nr' name='rad_User' value='N' style='margin-right:5px;'")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_PERFORMEDBY").ToString() = "N", "checked", "") & ">Nurse</label>&nbsp;&nbsp;&nbsp;")

                        ' The name box and the hidden code are emitted only for D or N. For any
                        ' other or empty performer code, only the two unchecked radios appear.
                        If dt.Rows(0).Item("LEC_PERFORMEDBY").ToString() = "D" Then
                            ' In the doctor branch the visible name comes from InsertBy and the
                            ' hidden code from Lec_PerformDoCode.
                            sb.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' ")
                            sb.AppendLine("value='" & IIf(dt.Rows(0).Item("InsertBy").ToString() <> "", System.Web.HttpUtility.HtmlEncode(dt.Rows(0).Item("InsertBy").ToString()), "") & "' runat='server'")
                            sb.AppendLine(" style='width:50%'>")
                            sb.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' ")
                            sb.AppendLine("value='" & IIf(dt.Rows(0).Item("Lec_PerformDoCode").ToString() <> "", System.Web.HttpUtility.HtmlEncode(dt.Rows(0).Item("Lec_PerformDoCode").ToString()), "") & "'")
                            sb.AppendLine(" runat='server'/>")
                        ElseIf dt.Rows(0).Item("LEC_PERFORMEDBY").ToString() = "N" Then
                            ' In the nurse branch the name comes from NR_NAME and the code from
                            ' LEC_PERFORMUSCODE. Both branches reuse the ids txt_InsertBy and
                            ' hdn_InsertBy, and only one branch runs, so each id appears at most
                            ' once per render.
                            sb.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' ")
                            sb.AppendLine("value='" & IIf(dt.Rows(0).Item("NR_NAME").ToString() <> "", System.Web.HttpUtility.HtmlEncode(dt.Rows(0).Item("NR_NAME").ToString()), "") & "' runat='server'>")

                            sb.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' ")
                            sb.AppendLine("value='" & IIf(dt.Rows(0).Item("LEC_PERFORMUSCODE").ToString() <> "", System.Web.HttpUtility.HtmlEncode(dt.Rows(0).Item("LEC_PERFORMUSCODE").ToString()), "") & "'")
                            sb.AppendLine(" runat='server'/>")
                        End If

                    ElseIf dr("LTC_SUBDESC").ToString() = "Indication for insertion" Then
                        ' Free-text fields like this one use the same empty-or-encoded pattern as
                        ' the date box.
                        sb.AppendLine("<input type='Text' id='txt_Indication' class='txtBox' ")
                        sb.AppendLine("value='" & IIf(dt.Rows(0).Item("LEC_INSERTIONINDICATION").ToString() <> "", System.Web.HttpUtility.HtmlEncode(dt.Rows(0).Item("LEC_INSERTIONINDICATION").ToString()), "") & "' runat='server'>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Site of insertion" Then
                        ' Each of the four site options is given 20% width, so they sit side by
                        ' side on one line.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sb.AppendLine("<input type='checkbox' value='Single' id='chk_Oral' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_INSERTIONSITEORAL").ToString() = "Y", "checked", "") & ">Oral</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sb.AppendLine("<input type='checkbox' value='Double' id='chk_Nasal' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_INSERTIONSITENASAL").ToString() = "Y", "checked", "") & ">Nasal</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sb.AppendLine("<input type='checkbox' value='Triple' id='chk_Cuffed' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_INSERTIONSITECUFFED").ToString() = "Y", "checked", "") & ">Cuffed</label>")


                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sb.AppendLine("<input type='checkbox' value='Triple' id='chk_Uncuffed' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_INSERTIONSITEUNCUFFED").ToString() = "Y", "checked", "") & ">Uncuffed</label>")

                    ElseIf dr("LTC_SUBDESC").ToString() = "Size" Then
                        ' The size is shown as stored text, without any numeric formatting or
                        ' check.
                        sb.AppendLine("<input type='Text' id='txt_Size' class='txtBox' ")
                        sb.AppendLine("value='" & IIf(dt.Rows(0).Item("LEC_SIZE").ToString() <> "", System.Web.HttpUtility.HtmlEncode(dt.Rows(0).Item("LEC_SIZE").ToString()), "") & "' runat='server'>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Lip Level" Then
                        ' The lip level is also shown as stored, encoded text.
                        sb.AppendLine("<input type='Text' id='txt_LipLevel' class='txtBox' ")
                        sb.AppendLine("value='" & IIf(dt.Rows(0).Item("LEC_LIPLEVEL").ToString() <> "", System.Web.HttpUtility.HtmlEncode(dt.Rows(0).Item("LEC_LIPLEVEL").ToString()), "") & "' runat='server'>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Placement confirmed by" Then
                        ' The alternating 50% and 49% widths place two checkboxes per line. The 1%
                        ' gap keeps the pair from wrapping.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='5F' id='chk_Auscultation' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_PLACECONFIRMEDAUSCULTATION").ToString() = "Y", "checked", "") & ">Auscultation</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='6F' id='chk_ChestXray' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_PLACECONFIRMEDBYCHESTXRAY").ToString() = "Y", "checked", "") & ">Chest X ray</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='8F' id='chk_Capnography' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_PLACECONFIRMEDCAPNOGRAPHY").ToString() = "Y", "checked", "") & ">Capnography</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='10F' id='chk_BilatChestMvmt' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_PLACECONFIRMEDBILATCHESTMV").ToString() = "Y", "checked", "") & ">Bilateral Chest movement</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='12F' id='chk_O2Saturation' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_PLACECONFIRMEDO2SATURATION").ToString() = "Y", "checked", "") & ">O2 saturation</label>")

                    ElseIf dr("LTC_SUBDESC").ToString() = "Care" Then
                        ' The care options use the same two-per-line layout. Each one is checked
                        ' only from its own "Y" column.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='Foley' id='chk_TubeSecured' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_CARETUBESECURED").ToString() = "Y", "checked", "") & ">Tube secured</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='Silicon' id='chk_Suctioned' style='margin-right:5px; '")
                        ' This explicit line break forces a new line after the second care option,
                        ' on top of the width-based wrapping.
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_CARESUCTIONED").ToString() = "Y", "checked", "") & ">Suctioned</label><br>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='SiliconCoated' id='chk_VentConn' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_CAREVENTILATORCONNECTED").ToString() = "Y", "checked", "") & ">Ventilator connected</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='Rubber' id='chk_OralCare' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_CAREORALCARE").ToString() = "Y", "checked", "") & ">Oral care</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='Rubber' id='chk_SubglotticSuction' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_CARESUBGLOTTICSUCTION").ToString() = "Y", "checked", "") & ">Subglottic suction</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='Rubber' id='chk_CuffDeflated' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_CARECUFFDEFLATED").ToString() = "Y", "checked", "") & ">Cuff deflated</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='Rubber' id='chk_OropharyngealSuction' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_CAREOROPHARYNGEALSUCTION").ToString() = "Y", "checked", "") & ">Oropharyngeal suction</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='Rubber' id='chk_O2ByMask' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_CAREO2BYFACEMASK").ToString() = "Y", "checked", "") & ">O2 by face mask after removal of endotracheal removal</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='Rubber' id='chk_FowlerPosition' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_CAREFOWLERPOSITION").ToString() = "Y", "checked", "") & ">Fowler’s position</label>")

                    ElseIf dr("LTC_SUBDESC").ToString() = "VAP Bundle Compliance" Then
                        ' The VAP bundle options are stacked one per line with a break after each.
                        ' Each checkbox maps to its own column.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Single' id='chk_HBE' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLEBEDELEVATION").ToString() = "Y", "checked", "") & ">30-degree Head of Bed Elevation</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Double' id='chk_MouthWash' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLEMOUTHWASH").ToString() = "Y", "checked", "") & ">Chlorhexidine mouth wash</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Triple' id='chk_DailySedation' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLEDAILYSEDATION").ToString() = "Y", "checked", "") & ">Daily Sedation Vacation & assessment of readiness to extubate</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Single' id='chk_ProtonPump' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLEPROTONPUMP").ToString() = "Y", "checked", "") & ">Proton pump inhibitors</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Double' id='chk_H2Receptor' style='margin-right:5px; '")
                        ' The column name LEC_VAPBUNDLH2RECEPTORE must match the query result
                        ' exactly, or the lookup throws.
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLH2RECEPTORE").ToString() = "Y", "checked", "") & ">H2 receptor Antagonist</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Triple' id='chk_Antacid' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLEANTACID").ToString() = "Y", "checked", "") & ">Antacid</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Single' id='chk_LowMolecular' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLELOWMOLECULARWT").ToString() = "Y", "checked", "") & ">Low Molecular Weight Peparin Prophylaxis</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Double' id='chk_Heparin' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLEUNFRACTIONHEPARIN").ToString() = "Y", "checked", "") & ">Unfractionated Heparin</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Triple' id='chk_BldThinner' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLEOTHRBLOODTHINNERS").ToString() = "Y", "checked", "") & ">Other blood thinners</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Single' id='chk_TED' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLETEDAPPLIED").ToString() = "Y", "checked", "") & ">TED applied</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Double' id='chk_DVT' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLEDVTPUMP").ToString() = "Y", "checked", "") & ">DVT pump</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Triple' id='chk_FreqPosChng' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLEFREQUENTPOSCHANGE").ToString() = "Y", "checked", "") & ">Frequent Position change</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Single' id='chk_VAPNa' style='margin-right:5px; '")
                        ' The last VAP option has no trailing break because the cell closes right
                        ' after it.
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_VAPBUNDLENA").ToString() = "Y", "checked", "") & ">Not Applicable</label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Details" Then
                        ' Unlike the other fields, the remarks go between the textarea tags rather
                        ' than into a value attribute.
                        sb.AppendLine("<textarea id='txt_Details' name='txt_Details' rows='4' cols='90' style='max-width:98%;'")
                        ' Only this field is trimmed before encoding, so stored leading or
                        ' trailing spaces are dropped from the shown remarks.
                        sb.AppendLine(">" & IIf(dt.Rows(0).Item("LEC_OTHERREMARKS").ToString() <> "", System.Web.HttpUtility.HtmlEncode(dt.Rows(0).Item("LEC_OTHERREMARKS").ToString().Trim()), "") & "")
                        sb.AppendLine("</textarea>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Reason for Removal" Then
                        ' The removal reasons are independent checkboxes. More than one can be
                        ' checked, including Not applicable together with a reason.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Aseptic' id='chk_SpondBreath' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_REMOVALREASONSPNDBREATHING").ToString() = "Y", "checked", "") & ">Spontaneous breathing</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='ImmDrain' id='chk_AccRmvl' style='margin-right:5px; '")
                        ' The label text and its closing tag are appended separately here, but the
                        ' resulting markup is the same as the other options.
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_REMOVALREASONACCIDTLREMVL").ToString() = "Y", "checked", "") & ">Accidental removal")
                        sb.AppendLine("</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='SecuredCath' id='chk_RplceTube' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_REMOVALREASONRPLCEWITHTUBE").ToString() = "Y", "checked", "") & ">Replacing with tracheostomy tube")
                        sb.AppendLine("</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='ContDrainage' id='chk_ReasonNa' style='margin-right:5px; '")
                        sb.AppendLine("" & IIf(dt.Rows(0).Item("LEC_REMOVALREASONNA").ToString() = "Y", "checked", "") & ">Not applicable</label><br>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Activity Performed by" Then
                        ' In this section the visible name comes from PerformBy. The hidden code
                        ' reads LEC_PERFORMUSCODE, the same column the nurse branch of "Activity
                        ' done by" uses, but under the id hdn_Nurse.
                        sb.AppendLine("<input type='Text' id='txt_PerformBy' name='txt_Nurse' class='txtBox' ")
                        sb.AppendLine("value='" & IIf(dt.Rows(0).Item("PerformBy").ToString() <> "", System.Web.HttpUtility.HtmlEncode(dt.Rows(0).Item("PerformBy").ToString()), "") & "' runat='server'")
                        sb.AppendLine(" style='width:50%'>")
                        sb.AppendLine("<input id='hdn_Nurse' type='hidden' name='hid_Nurse' ")
                        sb.AppendLine("value='" & IIf(dt.Rows(0).Item("LEC_PERFORMUSCODE").ToString() <> "", System.Web.HttpUtility.HtmlEncode(dt.Rows(0).Item("LEC_PERFORMUSCODE").ToString()), "") & "' runat='server'/>")


                    End If
                    ' Every row, matched or not, closes its cell and row here, so the table stays
                    ' well formed.
                    sb.AppendLine("</td>")
                    sb.AppendLine("</tr>")
                Next
                ' The table is closed only after every headline has been processed.
                sb.AppendLine("</table>")

                ' This is the only place the built markup is written to the page.
                DivFormView.InnerHtml = sb.ToString()
                ' Removing the inline display style reveals the form and activity panels. The
                ' previous-records panel is hidden, so only the loaded record is visible.
                DivFormView.Attributes.CssStyle.Remove("display")
                DivActivity.Attributes.CssStyle.Remove("display")
                DivPrevious.Attributes.CssStyle.Add("display", "none")
                ' The keys of row 0 are copied into hidden fields so that they travel with the
                ' page on its next postback.
                hidLcnSlno.Value = dt.Rows(0).Item("Lcn_Slno").ToString()
                hidFormSlno.Value = dt.Rows(0).Item("LEN_SLNO").ToString()
            End If

        Catch ex As Exception
            ' The method name, message, URL and source are logged, and the exception is not
            ' rethrown, so the caller gets no signal. The page keeps whatever state was set before
            ' the failure. For example, ddlActivity may already be changed while DivFormView stays
            ' empty.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name _
                                    & " , Exception Name: " & ex.Message _
                                    & " Exception Path : " & Request.RawUrl _
                                    & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub

#End Region

End Class
