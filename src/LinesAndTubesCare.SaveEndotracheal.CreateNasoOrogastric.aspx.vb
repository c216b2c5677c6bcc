Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Web.SessionState
Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain
Imports System.IO
Imports System.Text

Partial Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

#Region "Endotracheal Tube Care"
    ''' <summary>
    ''' Page method called from client script with a flat dictionary of form values. It checks the
    ''' activity date, copies the values into an EndotrachealTubeCareDto, looks up the bed code and
    ''' hands everything to LinesAndTubesCareBLL.SaveEndotrachealTubeCare. Every return path adds
    ''' exactly one "STATUS" entry. A rejected date gives "Format", "Compare", "Monitoring",
    ''' "Discontinue" or "Removal". A save that returns an empty message gives "0". Otherwise STATUS
    ''' holds the save's message or an exception message.
    ''' </summary>
    <System.Web.Services.WebMethod()> _
    Public Shared Function SaveEndotrachealTubeCare(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)

        Dim retVal As New Dictionary(Of String, String)
        Dim _linesAndTubesCare As New EndotrachealTubeCareDto
        Dim _linesAndTubesCareBLL As New LinesAndTubesCareBLL
        Dim _genFun As New GenFunction
        Dim dtActivityDates As New DataTable
        ' These three values are not stored on the dto; they are passed to the save call as
        ' separate arguments after the With block.
        Dim frmSlno As String = "", lcnSlno As String = "", frmName As String = ""
        Try
            With _linesAndTubesCare

                ' Every lookup uses Item, so a key missing from paramData throws
                ' KeyNotFoundException. The Catch turns that into a STATUS holding the exception
                ' text, and nothing is saved.
                .Activity = paramData.Item("_Activity")
                ' A blank or all-space date is accepted and only sets DateRqd to "N". Only a
                ' non-blank date is parsed and put through the future and ordering checks.
                If paramData.Item("_ActivityDate").Trim <> "" Then
                    Dim _activityDate As DateTime
                    ' The text must match "dd/MM/yyyy hh:mm:ss tt" exactly, the pattern the form
                    ' builders use to prefill the date box. "hh" is a 12-hour field and needs the
                    ' AM/PM designator, so a value such as "02:30:00 PM" fits while a 24-hour
                    ' "14:30:00" without a designator returns "Format".
                    If _genFun.ConvertToDate(paramData.Item("_ActivityDate").Trim, _activityDate, "dd/MM/yyyy hh:mm:ss tt") = False Then
                        retVal.Add("STATUS", "Format")
                        Return retVal
                    Else

                        .ActivityDate = _activityDate
                        ' "Y" records that ActivityDate holds a date taken from the request; the
                        ' blank-date branch below sets "N" instead.
                        .DateRqd = "Y"

                        ' The date is compared with the server clock at the moment of the call,
                        ' and only a strictly later value is rejected. At 10:00 server time, 10:05
                        ' gives "Compare" while 10:00 passes.
                        If _activityDate > Date.Now Then
                            retVal.Add("STATUS", "Compare")
                            Return retVal
                        End If

                        ' Activity "A" skips the ordering checks entirely, so it can take any past
                        ' date. Every other code is checked against the dates already stored for
                        ' this LcnSlno.
                        If paramData.Item("_Activity") <> "A" Then

                            ' Fetches the stored activity rows for "ETC" and this LcnSlno. The
                            ' LEC_ACTIVITY code and ActivityDate of each row drive the checks
                            ' below, and a row whose ActivityDate is null is never used to reject.
                            dtActivityDates = _linesAndTubesCareBLL.GetActivityDates("ETC", paramData.Item("LcnSlno"))

                            ' With no stored rows nothing can conflict, so any non-future date is
                            ' accepted for any code.
                            If (dtActivityDates.Rows.Count > 0) Then
                                ' The loop keeps one rule: the new date may not be earlier than a
                                ' stored date of the activities that must precede it. M is checked
                                ' against A, D against M and A, and R against D and M. The first
                                ' conflicting row ends the method. For example, a stored A at
                                ' 09:00 and a new D at 08:30 on the same day give "Discontinue".
                                For Each row As DataRow In dtActivityDates.Rows
                                    If (paramData.Item("_Activity") = "M") Then
                                        If row("LEC_ACTIVITY").ToString() = "A" And Not IsDBNull(row("ActivityDate")) Then
                                            ' CompareTo is late-bound on the stored value. A
                                            ' positive result means the stored date is after the
                                            ' new one. Equal dates pass, so an activity may share
                                            ' the exact time of the one before it.
                                            If (row("ActivityDate").CompareTo(_activityDate) > 0) Then
                                                retVal.Add("STATUS", "Monitoring")
                                                Return retVal
                                            End If
                                        End If
                                    End If

                                    ' D is tested against both M and A rows. Each test returns on
                                    ' its own match, so a single earlier-dated conflict of either
                                    ' kind is enough.
                                    If (paramData.Item("_Activity") = "D") Then
                                        If row("LEC_ACTIVITY").ToString() = "M" And Not IsDBNull(row("ActivityDate")) Then
                                            If (row("ActivityDate").CompareTo(_activityDate) > 0) Then
                                                retVal.Add("STATUS", "Discontinue")
                                                Return retVal
                                            End If
                                        End If

                                        If row("LEC_ACTIVITY").ToString() = "A" And Not IsDBNull(row("ActivityDate")) Then
                                            If (row("ActivityDate").CompareTo(_activityDate) > 0) Then
                                                retVal.Add("STATUS", "Discontinue")
                                                Return retVal
                                            End If
                                        End If
                                    End If

                                    ' R is tested against D and M rows but not A rows. An R dated
                                    ' before a stored A is therefore not rejected here.
                                    If (paramData.Item("_Activity") = "R") Then
                                        If row("LEC_ACTIVITY").ToString() = "D" And Not IsDBNull(row("ActivityDate")) Then
                                            If (row("ActivityDate").CompareTo(_activityDate) > 0) Then
                                                retVal.Add("STATUS", "Removal")
                                                Return retVal
                                            End If
                                        End If
                                        If row("LEC_ACTIVITY").ToString() = "M" And Not IsDBNull(row("ActivityDate")) Then
                                            If (row("ActivityDate").CompareTo(_activityDate) > 0) Then
                                                retVal.Add("STATUS", "Removal")
                                                Return retVal
                                            End If
                                        End If
                                    End If
                                Next
                            End If

                        End If
                    End If
                Else
                    .DateRqd = "N"
                End If

                ' From here on the request values are copied onto the dto as received. Apart from
                ' the four fields that get apostrophe doubling, no value is checked or converted.
                .Sedated = paramData.Item("Sedated")
                .Accessories = paramData.Item("Accessories")
                .Suction = paramData.Item("Suction")
                .AmbuConnOxygen = paramData.Item("AmbuConn")
                .VentilatorStandBy = paramData.Item("VentStandBy")
                .NotApplicable = paramData.Item("NA")
                .InsertedDoCode = paramData.Item("InsertedBy")
                ' Doubles every apostrophe in this free-text field, so "pt's" becomes "pt''s".
                ' Size, LipLevel and Details get the same treatment; the flag fields are copied
                ' unchanged.
                .InsertIndication = paramData.Item("InsertIndication").Replace("'", "''")
                .Site_Oral = paramData.Item("Site_Oral")
                .Site_Nasal = paramData.Item("Site_Nasal")
                .Site_Cuffed = paramData.Item("Site_Cuffed")
                .Site_Uncuffed = paramData.Item("Site_Uncuffed")
                .Size = paramData.Item("Size").Replace("'", "''")
                .LipLevel = paramData.Item("LipLevel").Replace("'", "''")
                .Auscultation = paramData.Item("Auscultation")
                .ChestXray = paramData.Item("ChestXray")
                .Capnography = paramData.Item("Capnography")
                .BilateralChestMvmt = paramData.Item("BilatChestMvmt")
                .O2Saturation = paramData.Item("O2Saturation")
                .TubeSecured = paramData.Item("TubeSecured")
                .Suctioned = paramData.Item("Suctioned")
                .Ventilator = paramData.Item("VentConn")
                .OralCare = paramData.Item("OralCare")
                .SubglotticSuction = paramData.Item("SubglotticSuction")
                .CuffDeflated = paramData.Item("CuffDeflated")
                .OropharyngealSuction = paramData.Item("OropharyngealSuction")
                .O2byFaceMask = paramData.Item("O2ByMask")
                .FowlerPosition = paramData.Item("FowlerPosition")
                .HeadOfBedElevation = paramData.Item("HBE")
                .MouthWash = paramData.Item("MouthWash")
                .DailySedation = paramData.Item("DailySedation")
                .ProtonPumpInhibitors = paramData.Item("ProtonPump")
                .H2ReceptorAntagonist = paramData.Item("H2Receptor")
                .Antacid = paramData.Item("Antacid")
                .LowMolecularWeight = paramData.Item("LowMolecular")
                .UnfractionatedHeparin = paramData.Item("Heparin")
                .OtherBloodThinners = paramData.Item("BldThinner")
                .TEDApplied = paramData.Item("TED")
                .DVTPump = paramData.Item("DVT")
                .FrqntPositionChange = paramData.Item("FreqPosChng")
                .VAP_NotApplicable = paramData.Item("VAPNa")
                ' The dto's Details field is filled from the request key "Others", not from a key
                ' named Details.
                .Details = paramData.Item("Others").Replace("'", "''")
                .SpontaneousBreathing = paramData.Item("SpondBreath")
                .AccidentalRmvl = paramData.Item("AccRmvl")
                .tracheostomyTube = paramData.Item("RplceTube")
                .ReasonNotApplicable = paramData.Item("ReasonNa")
                .UserMode = paramData.Item("UserMode").ToString()
                .PatNo = paramData.Item("PatNo")
                .UsCode = paramData.Item("_UsCode")
                .IpNo = paramData.Item("IpNo")
                .DoCode = paramData.Item("_DoCode")
                ' SlnoInsertion comes from "InsertionSlno", while FormSlno and LcnSlno go into the
                ' locals that the save receives separately.
                .SlnoInsertion = paramData.Item("InsertionSlno")
                frmSlno = paramData.Item("FormSlno")
                lcnSlno = paramData.Item("LcnSlno")

                ' The bed code is looked up from IpNo on every save rather than taken from the
                ' request.
                Dim inPatientBll As New InPatientBLL
                Dim dtbl As New DataTable

                dtbl = inPatientBll.GetPatientBedCode(paramData.Item("IpNo"))

                ' Only the first returned row's BD_CODE is used. When no row comes back, BedCode
                ' is set to an empty string rather than left unset.
                If dtbl.Rows.Count > 0 Then
                    .BedCode = dtbl.Rows(0)("BD_CODE")
                Else
                    .BedCode = ""
                End If

                frmName = paramData.Item("FormName")
            End With

            ' The save receives the filled dto plus the three loose values. Its returned text is
            ' passed back as STATUS unchanged, and only an empty text is reported as "0".
            Dim Msg As String = _linesAndTubesCareBLL.SaveEndotrachealTubeCare(_linesAndTubesCare, frmSlno, lcnSlno, frmName)
            If Msg <> "" Then
                retVal.Add("STATUS", Msg)
            Else
                retVal.Add("STATUS", "0")
            End If
            Return retVal

        Catch ex As Exception
            ' The method name, message and source are logged, and the exception message is
            ' returned as STATUS, so the caller still gets the usual one-key dictionary instead of
            ' a fault.
            _genFun.AddToLogFile("Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception Name: " + ex.Message + " Exception Source : " + ex.Source, ex, "", "")
            retVal.Add("STATUS", ex.Message)
            Return retVal
        End Try
    End Function
#End Region

#Region "Naso Orogastric Tube"
    ''' <summary>
    ''' Builds the naso/orogastric tube entry form as raw HTML and places it in DivFormView. Which
    ''' rows appear depends on the headline rows returned for hidSelectedText and the chosen
    ''' activity's display text. The input markup for each row is fixed here.
    ''' </summary>
    Public Sub Create_NasoOrogastricTube()

        Dim strActivityHead As New StringBuilder
        Dim dtLeftHead As New DataTable

        Dim _LinesAndTubesCareBLL As New LinesAndTubesCareBLL
        Try

            strActivityHead.Append("")
            ' The div is cleared first, so it stays empty when no headline rows come back or an
            ' exception stops the build before the final assignment.
            DivFormView.InnerHtml = ""

            ' The activity's display text, not its value, selects the headlines. The value is used
            ' further down only to choose the default doer.
            dtLeftHead = _LinesAndTubesCareBLL.GetLeftHeadlines(hidSelectedText.Value, ddlActivity.SelectedItem.Text)
            If dtLeftHead.Rows.Count > 0 Then

                strActivityHead.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")

                ' Each headline row becomes one table row, with LTC_SUBDESC as the label cell and
                ' an input cell chosen by an exact, case-sensitive match on that text. A
                ' description that matches no branch gets an empty input cell.
                For Each row As DataRow In dtLeftHead.Rows
                    strActivityHead.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" + row("LTC_SUBDESC").ToString() + "</td>")
                    strActivityHead.AppendLine("<td style='padding:5px;'>")
                    If row("LTC_SUBDESC").ToString() = "Activity date and time" Then
                        ' The box is prefilled with the server time in the same pattern the save
                        ' method parses, and it is readonly. An unchanged submit therefore passes
                        ' the "Format" check.
                        strActivityHead.AppendLine("<input type='Text' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' value='" + Date.Now.ToString("dd/MM/yyyy hh:mm:ss tt") + "' class='txtBox' readonly>")
                    ElseIf row("LTC_SUBDESC").ToString() = "Size" Then
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        ' These checkboxes carry an id but no name attribute, so a plain form post
                        ' would not include them and their state can only be read by id. Because
                        ' the ids are fixed, each description must appear at most once in the
                        ' headline data or the page gets duplicate ids.
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_5F' style='margin-right:5px; '>5F</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_6F' style='margin-right:5px; '>6F</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_8F' style='margin-right:5px; '>8F</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        ' The trailing br splits the eight sizes into two lines of four, each
                        ' label being 20% wide.
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_10F' style='margin-right:5px; '>10F</label><br>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_12F' style='margin-right:5px; '>12F</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_14F' style='margin-right:5px; '>14F</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_16F' style='margin-right:5px; '>16F</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:20%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_18F' style='margin-right:5px; '>18F</label>")
                    ElseIf row("LTC_SUBDESC").ToString() = "Inserted Through" Then
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        ' Right nostril, left nostril and oral are independent checkboxes, so more
                        ' than one can be ticked at once.
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_RNostril' style='margin-right:5px; '>Right Nostril</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_LNostril' style='margin-right:5px; '>Left Nostril</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_Oral' style='margin-right:5px; '>Oral Activity</label>")
                    ElseIf row("LTC_SUBDESC").ToString() = "Tube Placement" Then
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        ' Six placement states are laid out as pairs at 50% and 49% width, so they
                        ' form three rows of two.
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_IntactPatent' style='margin-right:5px; '>Intact & Patent</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_InStomach' style='margin-right:5px; '>Placed in Stomach</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_Kinked' style='margin-right:5px; '>Kinked</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_Occlusion' style='margin-right:5px; '>Occlusion</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_Dislodged' style='margin-right:5px; '>Dislodged</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_AccidentRemoval' style='margin-right:5px; '>Accidental Removal</label>")
                    ElseIf row("LTC_SUBDESC").ToString() = "Confirmation" Then
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_Aspiration' style='margin-right:5px; '>Aspiration</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_Ascultation' style='margin-right:5px; '>Ascultation</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_XRay' style='margin-right:5px; '>X ray</label>")
                    ElseIf row("LTC_SUBDESC").ToString() = "Care" Then
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_Flushed' style='margin-right:5px; '>Flushed</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_Secured' style='margin-right:5px; '>Secured</label><br>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_ContinuousDrainage' style='margin-right:5px; '>Continuous Drainage</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_AdhesiveChanged' style='margin-right:5px; '>Adhesive changed</label>")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strActivityHead.AppendLine("<input type='checkbox' id='chk_Removed' style='margin-right:5px; '>Removed</label>")
                    ElseIf row("LTC_SUBDESC").ToString() = "Others" Then
                        ' The textarea is only emitted when the headline text is exactly "Others".
                        strActivityHead.AppendLine("<textarea id='txt_Others' name='txt_Other' rows='4' cols='90' style='max-width:98%;'></textarea>")
                    ElseIf row("LTC_SUBDESC").ToString() = "Activity done by" Then
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strActivityHead.AppendLine("<input type='radio' id='rad_Dr' name='rad_User' value='D' style='margin-right:5px;' ")
                        ' Doctor is preselected for every activity value except "M"; the matching
                        ' IIf below preselects Nurse for "M". The two radios share the name
                        ' rad_User, so only one can be checked.
                        strActivityHead.AppendLine(IIf(ddlActivity.SelectedValue <> "M", "checked", "") & ">Doctor</label>&nbsp;&nbsp;&nbsp;")
                        strActivityHead.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strActivityHead.AppendLine("<input type='radio' id='rad_Nr' name='rad_User' value='N' style='margin-right:5px;'")
                        strActivityHead.AppendLine(IIf(ddlActivity.SelectedValue = "M", "checked", "") & ">Nurse</label>&nbsp;&nbsp;&nbsp;")
                        ' The tag is split across two appends so that a style attribute can be
                        ' added conditionally before the closing bracket.
                        strActivityHead.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' runat='server'")
                        ' The name box is narrowed to 50% width only when Doctor is the default.
                        ' For "M" it keeps the width given by txtBox.
                        strActivityHead.AppendLine(IIf(ddlActivity.SelectedValue <> "M", " style='width:50%;'", "") & ">")
                        strActivityHead.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' runat='server'/>")
                    End If
                    strActivityHead.AppendLine("</td>")
                    strActivityHead.AppendLine("</tr>")
                Next

                strActivityHead.AppendLine("</table>")
                ' The built HTML is assigned only here, so a table left half-built by a failure
                ' inside the loop is never shown.
                DivFormView.InnerHtml = strActivityHead.ToString()
            End If

        Catch ex As Exception
            ' Errors are logged with the request's raw URL and are not rethrown, so the page still
            ' renders with the cleared div.
            _genFun.AddToLogFile("Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception Name: " + ex.Message + " Exception Path : " + Request.RawUrl + " Exception Source : " + ex.Source, ex, "", "")
        End Try

    End Sub
#End Region

End Class
