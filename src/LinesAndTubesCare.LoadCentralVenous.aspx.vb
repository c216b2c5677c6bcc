' Renders an editable form for one central venous line record, fetched by serial number, into
' DivFormView as an HTML string. The record comes from LinesAndTubesCareBLL.GetCentralVenousLines,
' and only its first row is used. The record's activity code is pushed into ddlActivity first. The
' dropdown's display text, together with hidSelectedText, then picks the headline rows from
' GetLeftHeadlines, so the activity must be set before the headlines are fetched. Each headline
' becomes one table row, and its label text decides which inputs go in the second cell and which
' record columns prefill them. When the markup is done, the form and activity panels are shown,
' the previous panel is hidden, and the record's key values are kept in hidden fields for later
' requests.
#Region " --- Imports "

Imports System.Web.UI
Imports System.Data
Imports System.IO
Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Web.UI.WebControls

#End Region

Partial Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

#Region " --- Methods -- Doctor, Web --- "

    ''' <summary>
    ''' Rebuilds the form from scratch on every call. If the lookup returns no rows, the form div is
    ''' left empty and none of the panel visibility or hidden fields are touched.
    ''' </summary>
    Public Sub LoadCentralVenousLines(ByVal SerialNo As String)
        ' Collects the whole table markup, which reaches the page only once it is complete.
        Dim StringbIns As New System.Text.StringBuilder
        Dim dtHeadlines As DataTable = New DataTable
        Dim dtIns As DataTable = New DataTable
        Dim LTCbllObj As New LinesAndTubesCareBLL
        Try
            StringbIns.Append("")
            ' Clears any previously rendered record first. An empty result, or an exception thrown
            ' mid-build, therefore leaves a blank form rather than a stale one.
            Me.DivFormView.InnerHtml = ""

            ' The second argument is passed as an empty string, so the lookup rests on SerialNo
            ' alone. Every field below reads dtIns.Rows(0).
            dtIns = LTCbllObj.GetCentralVenousLines(SerialNo, "")
            If dtIns.Rows.Count > 0 Then
                ' The dropdown is set from the stored activity code before the headline lookup
                ' below, because that lookup reads the dropdown's display text.
                ddlActivity.SelectedValue = dtIns.Rows(0).Item("LVC_ACTIVITY").ToString()
                ' Only an activity coded "A" records SerialNo in hidInsertSlno. Any other code
                ' leaves whatever value the hidden field already carried.
                If dtIns.Rows(0).Item("LVC_ACTIVITY").ToString() = "A" Then
                    hidInsertSlno.Value = SerialNo
                End If
                ' The headline set depends on both the caller-chosen hidSelectedText and the
                ' activity text just selected. A different activity can therefore yield a
                ' different list of rows, or a different order.
                dtHeadlines = LTCbllObj.GetLeftHeadlines(hidSelectedText.Value, ddlActivity.SelectedItem.Text)
                ' The fixed table layout keeps column widths at the set percentages regardless of
                ' how long the contents are.
                StringbIns.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")
                ' Each headline row produces one tr: a 20% label cell and an input cell. A
                ' headline whose text matches none of the branches below still gets its row, but
                ' the input cell stays empty.
                For Each row As DataRow In dtHeadlines.Rows
                    StringbIns.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" & row.Item("LTC_SUBDESC").ToString() & "</td>")
                    StringbIns.AppendLine("<td style='padding:5px;'>")
                    ' Branches are chosen by exact, case-sensitive comparison with the headline
                    ' text. If a headline is reworded in the data, its inputs silently disappear
                    ' from the form.
                    If row.Item("LTC_SUBDESC").ToString() = "Activity date and time" Then
                        ' The date box is rendered read-only, so the stored activity date is
                        ' displayed but cannot be typed over here.
                        StringbIns.AppendLine("<input type='textbox' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' ")
                        ' A DBNull column gives an empty string from ToString, so a missing date
                        ' renders as value='' and the placeholder shows instead. Present values
                        ' are HTML-encoded before going inside the attribute.
                        StringbIns.AppendLine("value='" & IIf(dtIns.Rows(0).Item("LVD_ACTIVITYDATE").ToString() <> "", Server.HtmlEncode(dtIns.Rows(0).Item("LVD_ACTIVITYDATE").ToString()), "") & "' ")
                        StringbIns.AppendLine("readonly>")
                    ElseIf row.Item("LTC_SUBDESC").ToString() = "Activity done by" Then

                        ' Both radios share the name rad_User, so the browser allows only one of
                        ' them to be selected at a time.
                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StringbIns.AppendLine("<input type='radio' id='rad_Dr' name='rad_User' value='D' style='margin-right:5px;'")
                        ' The Doctor radio is pre-checked only when LVC_PERFORMEDBY is exactly
                        ' "D".
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_PERFORMEDBY").ToString() = "D", "checked", "") & ">Doctor</label>&nbsp;&nbsp;&nbsp;")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StringbIns.AppendLine("<input type='radio' id='rad_Nr' name='rad_User' value='N' style='margin-right:5px;'")
                        ' The Nurse radio is pre-checked only for "N". Any other stored value,
                        ' including null, leaves both radios unchecked.
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_PERFORMEDBY").ToString() = "N", "checked", "") & ">Nurse</label>&nbsp;&nbsp;&nbsp;")


                        ' The name box and its hidden code are emitted only for "D" or "N", so any
                        ' other performer value shows radios with no name field. Both branches
                        ' reuse the ids txt_InsertBy and hdn_InsertBy, so the same element ids
                        ' exist whichever performer type was stored.
                        If dtIns.Rows(0).Item("LVC_PERFORMEDBY").ToString() = "D" Then
                            ' The doctor branch fills the box from doc_name and gives it half the
                            ' cell width.
                            StringbIns.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' ")
                            StringbIns.AppendLine("value='" & IIf(dtIns.Rows(0).Item("doc_name").ToString() <> "", Server.HtmlEncode(dtIns.Rows(0).Item("doc_name").ToString()), "") & "' runat='server'")
                            StringbIns.AppendLine(" style='width:50%'>")

                            StringbIns.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' ")
                            ' The doctor code is read as "LVC_PerformDoCode" and then
                            ' "Lvc_PerformDoCode". DataRow column lookup by name ignores case when
                            ' the name is unambiguous, so both spellings reach the same column.
                            StringbIns.AppendLine("value='" & IIf(dtIns.Rows(0).Item("LVC_PerformDoCode").ToString() <> "", Server.HtmlEncode(dtIns.Rows(0).Item("Lvc_PerformDoCode").ToString()), "") & "'")
                            StringbIns.AppendLine(" runat='server'/>")
                        ElseIf dtIns.Rows(0).Item("LVC_PERFORMEDBY").ToString() = "N" Then
                            ' The nurse branch fills the name from NR_NAME, and unlike the doctor
                            ' branch sets no width style.
                            StringbIns.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' ")
                            StringbIns.AppendLine("value='" & IIf(dtIns.Rows(0).Item("NR_NAME").ToString() <> "", Server.HtmlEncode(dtIns.Rows(0).Item("NR_NAME").ToString()), "") & "' runat='server'>")

                            StringbIns.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' ")
                            ' The hidden field holds the nurse's user code from LVC_PERFORMUSCODE,
                            ' where the doctor branch uses LVC_PerformDoCode.
                            StringbIns.AppendLine("value='" & IIf(dtIns.Rows(0).Item("LVC_PERFORMUSCODE").ToString() <> "", Server.HtmlEncode(dtIns.Rows(0).Item("LVC_PERFORMUSCODE").ToString()), "") & "'")
                            StringbIns.AppendLine(" runat='server'/>")
                        End If

                    ElseIf row.Item("LTC_SUBDESC").ToString() = "Bundle compliance" Then
                        ' Each bundle-compliance checkbox is pre-checked only when its own column
                        ' holds exactly "Y". Any other value, including "y", "N" or null, leaves
                        ' it unchecked. The checkboxes are independent and do not share a name.
                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='HWD' id='chk_HWD' style='margin-right:5px;' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_BUNDLECOMPLHANDWASH").ToString() = "Y", "checked", "") & ">Hand washing done</label><br>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='PPE' id='chk_PPE' style='margin-right:5px;' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_BUNDLECOMPLAPPRPPE").ToString() = "Y", "checked", "") & ">Appropriate PPE used</label><br>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='CSP' id='chk_CSP' style='margin-right:5px;' ")
                        ' This label is closed on a separate appended line, but the resulting
                        ' markup is the same as the one-line labels around it.
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_BUNDLECOMPLSKINPREP").ToString() = "Y", "checked", "") & ">Chlorhexidine (2-4%) skin preparation done")
                        StringbIns.AppendLine("</label><br>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Draping' id='chk_Draping' style='margin-right:5px;' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_BUNDLECOMPLWIDEDRAP").ToString() = "Y", "checked", "") & ">Wide draping of the patient done</label><br>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Allergic' id='chk_Allergic' style='margin-right:5px;' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_BUNDLECOMPLALLERGSKINPREP").ToString() = "Y", "checked", "") & ">Allergic from chlorhexidine skin preparation</label><br>")

                    ElseIf row.Item("LTC_SUBDESC").ToString() = "Type of Line" Then
                        ' Line types are independent checkboxes, so several can be checked at
                        ' once. The alternating 50% and 49% label widths place two options on each
                        ' visual line; the 49% leaves room for whitespace between the inline
                        ' blocks.
                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='SL' id='chk_SL' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_LINETYPESINGLE").ToString() = "Y", "checked", "") & ">Single lumen</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='DL' id='chk_DL' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_LINETYPEDOUBLE").ToString() = "Y", "checked", "") & ">Double lumen</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='TL' id='chk_TL' style='margin-right:5px; ' ")
                        ' The checked state comes from the LVC_LINETYPETRIPPLE column, spelled as
                        ' it stands.
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_LINETYPETRIPPLE").ToString() = "Y", "checked", "") & ">Tripple lumen</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='PC' id='chk_PC' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_LINETYPECATHPORT").ToString() = "Y", "checked", "") & ">Port a cath</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='PICC' id='chk_PICC' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_LINETYPEPICCLINE").ToString() = "Y", "checked", "") & ">PICC line</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='HMC' id='chk_HMC' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_LINETYPEHICKMANCATH").ToString() = "Y", "checked", "") & ">Hick man’s catheter</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='UVC' id='chk_UVC' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_LINETYPEUMBLICALVENOUSCATH").ToString() = "Y", "checked", "") & ">Umblical venous catheter</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='DLDCS' id='chk_DLDCS' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_LINETYPEDLDSTRAIGHTCATH").ToString() = "Y", "checked", "") & ">Dual lumen dialysis catheter straight</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='DLDCC' id='chk_DLDCC' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_LINETYPEDLDCURVEDCATH").ToString() = "Y", "checked", "") & ">Dual lumen dialysis catheter curved</label>")

                    ElseIf row.Item("LTC_SUBDESC").ToString() = "Catheter size" Then
                        ' Catheter size is free text. A stored value is HTML-encoded, and a null
                        ' renders as an empty box.
                        StringbIns.AppendLine("<input type='Text' id='txt_CatheterSize' class='txtBox' ")
                        StringbIns.AppendLine("value='" & IIf(dtIns.Rows(0).Item("LVC_CATHETERSIZE").ToString() <> "", Server.HtmlEncode(dtIns.Rows(0).Item("LVC_CATHETERSIZE").ToString()), "") & "' >")

                    ElseIf row.Item("LTC_SUBDESC").ToString() = "Laterally" Then
                        ' The three laterality options at 20% width each sit together on one line.
                        ' They are checkboxes, so more than one can be checked.
                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Right' id='chk_Right' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_LATERALLYRIGHT").ToString() = "Y", "checked", "") & ">Right</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Left' id='chk_Left' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_LATERALLYLEFT").ToString() = "Y", "checked", "") & ">Left</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Umblical' id='chk_Umblical' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_LATERALLYUMBLICAL").ToString() = "Y", "checked", "") & ">Umblical</label>")


                    ElseIf row.Item("LTC_SUBDESC").ToString() = "Site" Then
                        ' The five site options use the same 50/49 pairing, leaving the fifth
                        ' alone on its line. Each one's checked state maps to its own column.
                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Subclavian' id='chk_Subclavian' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITESUBCLAVIAN").ToString() = "Y", "checked", "") & ">Subclavian</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='IJ' id='chk_IJ' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEINTERNALJUGULAR").ToString() = "Y", "checked", "") & ">Internal jugular</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Femoral' id='chk_Femoral' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEFEMORAL").ToString() = "Y", "checked", "") & ">Femoral</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Brachial' id='chk_Brachial' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEBRACHIAL").ToString() = "Y", "checked", "") & ">Brachial</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Umbilicus' id='chk_Umbilicus' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEUMBILICUS").ToString() = "Y", "checked", "") & ">Umbilicus</label>")

                    ElseIf row.Item("LTC_SUBDESC").ToString() = "Indication for insertion" Then
                        ' The stored indication is encoded into the value attribute, so quotes or
                        ' angle brackets in it cannot end the attribute early.
                        StringbIns.AppendLine("<input type='Text' id='txt_Indication' name='txt_Indication' class='txtBox' ")
                        StringbIns.AppendLine("value='" & IIf(dtIns.Rows(0).Item("LVC_INSERTIONINDICATION").ToString() <> "", Server.HtmlEncode(dtIns.Rows(0).Item("LVC_INSERTIONINDICATION").ToString()), "") & "' runat='server'>")

                    ElseIf row.Item("LTC_SUBDESC").ToString() = "Site assessment" Then
                        ' The ten assessment findings each map to their own Y-flag column. Nothing
                        ' here stops a normal finding from being checked alongside abnormal ones;
                        ' the stored flags are shown exactly as they are.
                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='NCI' id='chk_NCI' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEASSESSNORMAL").ToString() = "Y", "checked", "") & ">Normal, clean & intact</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Redness' id='chk_Redness' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEASSESSREDNESS").ToString() = "Y", "checked", "") & ">Redness</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Leaking' id='chk_Leaking' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEASSESSLEAKING").ToString() = "Y", "checked", "") & ">Leaking</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Oozing' id='chk_Oozing' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEASSESSOOZING").ToString() = "Y", "checked", "") & ">Oozing</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='ABF' id='chk_ABF' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEASSESSBACKFLOWABSENCE").ToString() = "Y", "checked", "") & ">Absence of back flow</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='DDI' id='chk_DDI' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEASSESSDRESSINGDRY").ToString() = "Y", "checked", "") & ">Dressing dry & intact</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Swelling' id='chk_Swelling' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEASSESSSWELLING").ToString() = "Y", "checked", "") & ">Swelling</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='PO' id='chk_PO' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEASSESSPARTIALLYOUT").ToString() = "Y", "checked", "") & ">Partially Out</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='Kinked' id='chk_Kinked' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEASSESSKINKED").ToString() = "Y", "checked", "") & ">Kinked</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='AR' id='chk_AR' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITEASSESSACCIDENTALREMVL").ToString() = "Y", "checked", "") & ">Accidental Removal</label>")

                    ElseIf row.Item("LTC_SUBDESC").ToString() = "Site/Canula Care" Then
                        ' The site-care block adds an explicit br after every second checkbox, so
                        ' the pairs break onto new lines even where the widths alone might not
                        ' wrap.
                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='LS' id='chk_LS' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITECARELINESECURED").ToString() = "Y", "checked", "") & ">Line secured</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='SC' id='chk_SC' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITECARESITECLEANED").ToString() = "Y", "checked", "") & ">Site cleaned</label><br>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='TDA' id='chk_TDA' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITECARETRANSPDRESSAPLLIED").ToString() = "Y", "checked", "") & ">Transparent Dressing Applied</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='PBF' id='chk_PBF' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITECAREPRESSUREBAGIVFLUID").ToString() = "Y", "checked", "") & ">Pressure bag & IV fluid connected</label><br>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='DC' id='chk_DC' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITECAREDRESSINGCHANGED").ToString() = "Y", "checked", "") & ">Dressing Changed</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='LR' id='chk_LR' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITECARELINEREMOVED").ToString() = "Y", "checked", "") & ">Line Removed</label><br>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='HA' id='chk_HA' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITECAREHEMOSTASISACHIEVED").ToString() = "Y", "checked", "") & ">Hemostasis Achieved</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='DA' id='chk_DA' style='margin-right:5px; ' ")
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITECAREDRESSINGAPPLIED").ToString() = "Y", "checked", "") & ">Dressing applied</label>")

                        StringbIns.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        StringbIns.AppendLine("<input type='checkbox' value='BA' id='chk_BA' style='margin-right:5px; ' ")
                        ' The final site-care option has no trailing br, because the cell closes
                        ' right after it.
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_SITECAREBIOPETCHAPPLIED").ToString() = "Y", "checked", "") & ">Biopetch Applied</label>")

                    ElseIf row.Item("LTC_SUBDESC").ToString() = "Others" Then
                        ' The remarks sit between the textarea tags rather than in an attribute,
                        ' and the browser decodes the encoded text back to what was stored.
                        StringbIns.AppendLine("<textarea id='txt_Others' name='txt_Other' rows='4' cols='90' style='max-width:98%;'>")
                        ' Closing the textarea on the same appended line keeps the line break from
                        ' AppendLine out of the textarea's content.
                        StringbIns.AppendLine("" & IIf(dtIns.Rows(0).Item("LVC_OTHERREMARKS").ToString() <> "", Server.HtmlEncode(dtIns.Rows(0).Item("LVC_OTHERREMARKS").ToString()), "") & "</textarea>")
                    End If
                    ' Every headline row is closed here, whether or not a branch matched, which
                    ' keeps the table structure balanced.
                    StringbIns.AppendLine("</td>")
                    StringbIns.AppendLine("</tr>")
                Next
                StringbIns.AppendLine("</table>")
                ' The markup is assigned only after the whole loop succeeds. An exception inside
                ' the loop therefore leaves the div in the cleared state from above.
                Me.DivFormView.InnerHtml = StringbIns.ToString()
                ' Removing the inline display property undoes any display:none that was set
                ' earlier, so the form and activity panels become visible.
                DivFormView.Attributes.CssStyle.Remove("display")
                DivActivity.Attributes.CssStyle.Remove("display")
                ' The previous-entries panel is hidden while a record is being shown.
                DivPrevious.Attributes.CssStyle.Add("display", "none")
                ' The record's two serial keys are kept in hidden fields, so later requests can
                ' identify the record being edited without running this lookup again.
                hidLcnSlno.Value = dtIns.Rows(0).Item("Lcn_Slno").ToString()
                hidFormSlno.Value = dtIns.Rows(0).Item("Lvn_Slno").ToString()
            End If
        Catch ex As Exception
            ' Any failure is logged with the method name, message, request URL and source, and is
            ' then swallowed. The page still renders, with an empty form and with the visibility
            ' and hidden-field changes made only as far as the failing step.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub

#End Region

End Class
