Imports System.Data
Imports System.Web
Imports System.Web.Services
Imports Cylaza.Sysatro.CAS

Partial Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

    Protected WithEvents DivActivity As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents txt_fromDate As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txt_toDate As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents DivPrevious As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents ViewButton As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnSave As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnPreview As Global.System.Web.UI.HtmlControls.HtmlInputButton


    ''' <summary>
    ''' Page method called from client script with a flat string dictionary. It checks the activity
    ''' date against the server clock and against earlier activity rows, copies the fields into a
    ''' LinesAndTubesCareDto, looks up the bed and saves through the BLL. The reply carries one
    ''' STATUS entry: Format, Compare, Monitoring, Discontinue or Removal for a rejected date, the
    ''' BLL's non-empty result, "0" when the BLL returns an empty string, or an exception message.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function SavePeripheralLine(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)

        Dim _dictResult As New Dictionary(Of String, String)
        Dim _linesAndTubesDto As New Core.LinesAndTubesCareDto
        Dim _linesAndTubesBLL As New Domain.LinesAndTubesCareBLL
        Dim _genFunction As New GenFunction
        ' These three values are not set on the DTO; they go to SavePeripheralLines as separate
        ' arguments.
        Dim _FormSlno As String = ""
        Dim _LcnSlno As String = ""
        Dim _FormName As String = ""
        Dim _dtActivity As New DataTable
        Dim _activityDate As DateTime
        Dim _result As String
        Dim _dtBed As DataTable
        Dim _inPatientBLL As Domain.InPatientBLL
        Dim dr As DataRow
        Try
            With _linesAndTubesDto
                ' A blank date skips every date check and marks the DTO DateRqd = "N". A non-blank
                ' date must parse and pass all checks before any field is copied. A key missing
                ' from paramData throws KeyNotFoundException, which the Catch turns into a STATUS
                ' holding its message.
                If paramData("_ActivityDate").Trim() <> "" Then
                    ' The pattern is day/month/year followed by a 12-hour time with an AM/PM
                    ' marker. Format is returned when ConvertToDate reports failure, and nothing
                    ' is saved.
                    If Not _genFunction.ConvertToDate(paramData("_ActivityDate").Trim(), _activityDate, "dd/MM/yyyy hh:mm:ss tt") Then
                        _dictResult.Add("STATUS", "Format")
                        Return _dictResult
                    End If
                    .ActivityDate = _activityDate
                    .DateRqd = "Y"
                    ' DateTime.Compare is positive only when the first date is later, so a date
                    ' equal to the server's current local time passes and only later ones get
                    ' Compare.
                    If DateTime.Compare(_activityDate, DateTime.Now) > 0 Then
                        _dictResult.Add("STATUS", "Compare")
                        Return _dictResult
                    End If

                    If paramData("_Activity") <> "I" Then
                        _dtActivity = _linesAndTubesBLL.GetActivityDates("PL", paramData("LcnSlno"))
                        If _dtActivity.Rows.Count > 0 Then
                            ' Rows are checked in turn and the first conflict returns. Rows whose
                            ' ActivityDate is DBNull never trigger a rule. A rule fires when a
                            ' stored row of a named kind is dated later than the new entry: M may
                            ' not precede any I, D may not precede any M or I, and R may not
                            ' precede any D or M. Other codes pass the loop untouched.
                            For Each dr In _dtActivity.Rows
                                If paramData("_Activity") = "M" AndAlso (dr("LPC_ACTIVITY").ToString() = "I" And Not IsDBNull(dr("ActivityDate"))) Then
                                    If dr("ActivityDate").CompareTo(_activityDate) > 0 Then
                                        _dictResult.Add("STATUS", "Monitoring")
                                        Return _dictResult
                                    End If
                                End If

                                If paramData("_Activity") = "D" Then
                                    If dr("LPC_ACTIVITY").ToString() = "M" And Not IsDBNull(dr("ActivityDate")) Then
                                        If dr("ActivityDate").CompareTo(_activityDate) > 0 Then
                                            _dictResult.Add("STATUS", "Discontinue")
                                            Return _dictResult
                                        End If
                                    End If
                                    If dr("LPC_ACTIVITY").ToString() = "I" And Not IsDBNull(dr("ActivityDate")) Then
                                        If dr("ActivityDate").CompareTo(_activityDate) > 0 Then
                                            _dictResult.Add("STATUS", "Discontinue")
                                            Return _dictResult
                                        End If
                                    End If
                                End If

                                If paramData("_Activity") = "R" Then
                                    If dr("LPC_ACTIVITY").ToString() = "D" And Not IsDBNull(dr("ActivityDate")) Then
                                        If dr("ActivityDate").CompareTo(_activityDate) > 0 Then
                                            _dictResult.Add("STATUS", "Removal")
                                            Return _dictResult
                                        End If
                                    End If
                                    If dr("LPC_ACTIVITY").ToString() = "M" And Not IsDBNull(dr("ActivityDate")) Then
                                        If dr("ActivityDate").CompareTo(_activityDate) > 0 Then
                                            _dictResult.Add("STATUS", "Removal")
                                            Return _dictResult
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                Else
                    .DateRqd = "N"
                End If

                ' From here on, values are copied as the caller sent them, with no checks on these
                ' flags or scores.
                .Activity = paramData("_Activity")
                .PerformUsCode = paramData("PerformedBy")
                .SiteHand = paramData("Site_Hand")
                .SiteForeArm = paramData("Site_ForeArm")
                .SiteAntecubital = paramData("Site_Antecubital")
                .SiteUpperArm = paramData("Site_UpperArm")
                .SiteFoot = paramData("Site_Foot")
                .SiteScalp = paramData("Site_Scalp")
                .SiteDigital = paramData("Site_Digital")
                .SiteThumb = paramData("Site_Thumb")
                .SiteEJV = paramData("Site_EJV")
                .SiteLeftSubclavian = paramData("Site_LeftSubclavian")
                .SiteLeg = paramData("Site_Leg")
                .LateralityLeft = paramData("Laterality_Left")
                .LateralityRight = paramData("Laterality_Right")
                .G14 = paramData("G14")
                .G16 = paramData("G16")
                .G18 = paramData("G18")
                .G20 = paramData("G20")
                .G22 = paramData("G22")
                .G24 = paramData("G24")
                .G26 = paramData("G26")
                .SiteAssessScore = paramData("SiteAssessScore")
                .Leaking = paramData("Leaking")
                .PartialOut = paramData("PartialOut")
                .Kinked = paramData("Kinked")
                .AccidentalRemoval = paramData("AccidentalRemoval")
                .VIPScore = paramData("VIPScore")
                .LineFlushed = paramData("LineFlushed")
                .TransparentDressing = paramData("TranspDressing")
                .DressingChanged = paramData("DressingChanged")
                .CannulaRemoved = paramData("CannulaRemoved")
                .HemostasisAchieved = paramData("HemostasisAchieved")
                .BandAidApplied = paramData("BandAidApplied")
                .DressingDryAndIntact = paramData("DressingDryIntact")
                .PressureLimitsPumpsReset = paramData("PressureLimits")
                ' Others is the only field in this method whose single quotes are doubled before
                ' it reaches the DTO.
                .Others = paramData("Others").Replace("'", "''")
                .PatNo = paramData("PatNo")
                .UsCode = paramData("_UsCode")
                .IpNo = paramData("IpNo")
                .DoCode = paramData("_DoCode")
                .SlnoInsertion = paramData("InsertionSlno")
                _FormSlno = paramData("FormSlno")
                _LcnSlno = paramData("LcnSlno")

                ' The bed code is looked up from IpNo at save time. The first row's BD_CODE is
                ' used, or an empty string when no row comes back. CStr throws on a DBNull
                ' BD_CODE, which ends in the Catch.
                _inPatientBLL = New Domain.InPatientBLL
                _dtBed = _inPatientBLL.GetPatientBedCode(paramData("IpNo"))
                If _dtBed.Rows.Count > 0 Then
                    .BedCode = CStr(_dtBed.Rows(0)("BD_CODE"))
                Else
                    .BedCode = ""
                End If
                _FormName = paramData("FormName")
            End With

            ' An empty result from SavePeripheralLines counts as success and is mapped to "0". Any
            ' other string is passed back unchanged as the status.
            _result = _linesAndTubesBLL.SavePeripheralLines(_linesAndTubesDto, _FormSlno, _LcnSlno, _FormName)
            If _result <> "" Then
                _dictResult.Add("STATUS", _result)
            Else
                _dictResult.Add("STATUS", "0")
            End If
            Return _dictResult
        Catch ex As Exception
            ' The failure is logged with the method name, message and source. The same message is
            ' returned as STATUS, so the client receives the raw exception text.
            _genFunction.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Source : " & ex.Source, ex, "", "")
            _dictResult.Add("STATUS", ex.Message)
            Return _dictResult
        End Try
    End Function


    <WebMethod()> _
    Public Shared Function SaveCentralVenousLines(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)

        Dim _dictResult As New Dictionary(Of String, String)
        Dim _centralVenousDto As New Core.CentralVenousLineDto
        Dim _linesAndTubesBLL As New Domain.LinesAndTubesCareBLL
        Dim _genFunction As New GenFunction
        Dim _FormSlno As String = ""
        Dim _LcnSlno As String = ""
        Dim _FormName As String = ""
        Dim _dtActivity As New DataTable
        Dim _activityDate As DateTime
        Dim _result As String
        Dim _dtBed As DataTable
        Dim _inPatientBLL As Domain.InPatientBLL
        Dim dr As DataRow
        Try
            With _centralVenousDto
                If paramData("_ActivityDate").Trim() <> "" Then
                    If Not _genFunction.ConvertToDate(paramData("_ActivityDate").Trim(), _activityDate, "dd/MM/yyyy hh:mm:ss tt") Then
                        _dictResult.Add("STATUS", "Format")
                        Return _dictResult
                    End If
                    .ActivityDate = _activityDate
                    .DateRqd = "Y"
                    If DateTime.Compare(_activityDate, DateTime.Now) > 0 Then
                        _dictResult.Add("STATUS", "Compare")
                        Return _dictResult
                    End If

                    ' A is never ordering-checked. M and D may not be dated before a stored A row.
                    ' R is checked only against D and M rows, as in the peripheral method.
                    If paramData("_Activity") <> "A" Then
                        _dtActivity = _linesAndTubesBLL.GetActivityDates("CVL", paramData("LcnSlno"))
                        If _dtActivity.Rows.Count > 0 Then
                            For Each dr In _dtActivity.Rows
                                ' The same rules as in SavePeripheralLine apply: the first stored
                                ' row dated later than the new entry stops the save, and DBNull
                                ' dates are ignored.
                                If paramData("_Activity") = "M" AndAlso (dr("LVC_ACTIVITY").ToString() = "A" And Not IsDBNull(dr("ActivityDate"))) Then
                                    If dr("ActivityDate").CompareTo(_activityDate) > 0 Then
                                        _dictResult.Add("STATUS", "Monitoring")
                                        Return _dictResult
                                    End If
                                End If

                                If paramData("_Activity") = "D" Then
                                    If dr("LVC_ACTIVITY").ToString() = "M" And Not IsDBNull(dr("ActivityDate")) Then
                                        If dr("ActivityDate").CompareTo(_activityDate) > 0 Then
                                            _dictResult.Add("STATUS", "Discontinue")
                                            Return _dictResult
                                        End If
                                    End If
                                    If dr("LVC_ACTIVITY").ToString() = "A" And Not IsDBNull(dr("ActivityDate")) Then
                                        If dr("ActivityDate").CompareTo(_activityDate) > 0 Then
                                            _dictResult.Add("STATUS", "Discontinue")
                                            Return _dictResult
                                        End If
                                    End If
                                End If

                                If paramData("_Activity") = "R" Then
                                    If dr("LVC_ACTIVITY").ToString() = "D" And Not IsDBNull(dr("ActivityDate")) Then
                                        If dr("ActivityDate").CompareTo(_activityDate) > 0 Then
                                            _dictResult.Add("STATUS", "Removal")
                                            Return _dictResult
                                        End If
                                    End If
                                    If dr("LVC_ACTIVITY").ToString() = "M" And Not IsDBNull(dr("ActivityDate")) Then
                                        If dr("ActivityDate").CompareTo(_activityDate) > 0 Then
                                            _dictResult.Add("STATUS", "Removal")
                                            Return _dictResult
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                Else
                    .DateRqd = "N"
                End If

                .Activity = paramData("_Activity")
                .InsertedDoCode = paramData("InsertedBy")
                .HandWashingDone = paramData("HandWashing")
                .PPEUsed = paramData("PPE_Used")
                .ChlorhexidineSkinPrepDone = paramData("SkinPrepDone")
                .WideDrapingDone = paramData("WideDraping")
                .AllergicChlorhexidineSkinPrep = paramData("Allergic")
                .TypeSingleLumen = paramData("Type_SingleLumen")
                .TypeDoubleLumen = paramData("Type_DoubleLumen")
                .TypeTrippleLumen = paramData("Type_TrippleLumen")
                .TypePortCath = paramData("Type_PortCath")
                .TypePICC = paramData("Type_PICC")
                .TypeHickManCath = paramData("Type_HickMan")
                .TypeUmblicalVenousCath = paramData("Type_UmblicalVenous")
                .TypeDualLumenStraight = paramData("Type_DualLumenStraight")
                .TypeDualLumenCurved = paramData("Type_DualLumenCurved")
                ' CatheterSize, Indication and Others are the fields here whose single quotes are
                ' doubled; the rest are copied unaltered.
                .CatheterSize = paramData("CatheterSize").Replace("'", "''")
                .LaterallyLeft = paramData("Laterally_Left")
                .LaterallyRight = paramData("Laterally_Right")
                .LaterallyUmblical = paramData("Laterally_Umblical")
                .SiteSubclavian = paramData("Site_Subclavian")
                .SiteInternalJugular = paramData("Site_InternalJugular")
                .SiteFemoral = paramData("Site_Femoral")
                .SiteBrachial = paramData("Site_Brachial")
                .SiteUmbilicus = paramData("Site_Umbilicus")
                .InsertIndication = paramData("Indication").Replace("'", "''")
                .SiteAssesNormalCleanIntact = paramData("SiteAsses_NormCleanIntact")
                .SiteAssesRedness = paramData("SiteAsses_Redness")
                .SiteAssesLeaking = paramData("SiteAsses_Leaking")
                .SiteAssesOozing = paramData("SiteAsses_Oozing")
                .SiteAssesBackFlowAbsent = paramData("SiteAsses_AbsenceBackFlow")
                .SiteAssesDressingDryIntact = paramData("SiteAsses_DressDryIntact")
                .SiteAssesSwelling = paramData("SiteAsses_Swelling")
                .SiteAssesPartialOut = paramData("SiteAsses_PartialOut")
                .SiteAssesKinked = paramData("SiteAsses_Kinked")
                .SiteAssesAccidentalRemoval = paramData("SiteAsses_AccidentalRmv")
                .LineSecured = paramData("LineSecured")
                .SiteCleaned = paramData("SiteCleaned")
                .TransparentDressing = paramData("TransparentDressing")
                .PressureBagConnected = paramData("PressureBag")
                .DressingChanged = paramData("DressingChanged")
                .LineRemoved = paramData("LineRemoved")
                .HemostasisAchieved = paramData("Hemostasis")
                .DressingApplied = paramData("DressingApplied")
                .BiopetchApplied = paramData("BiopetchApplied")
                .Others = paramData("Others").Replace("'", "''")
                ' UserMode is set only in this method, not by SavePeripheralLine. ToString on the
                ' String value returns it unchanged.
                .UserMode = paramData("UserMode").ToString()
                .PatNo = paramData("PatNo")
                .UsCode = paramData("_UsCode")
                .IpNo = paramData("IpNo")
                .DoCode = paramData("_DoCode")
                .SlnoInsertion = paramData("InsertionSlno")
                _FormSlno = paramData("FormSlno")
                _LcnSlno = paramData("LcnSlno")

                _inPatientBLL = New Domain.InPatientBLL
                ' As in the peripheral method, the first BD_CODE row supplies the bed and an empty
                ' result leaves it blank.
                _dtBed = _inPatientBLL.GetPatientBedCode(paramData("IpNo"))
                If _dtBed.Rows.Count > 0 Then
                    .BedCode = CStr(_dtBed.Rows(0)("BD_CODE"))
                Else
                    .BedCode = ""
                End If
                _FormName = paramData("FormName")
            End With

            ' The status mapping matches SavePeripheralLine: an empty result becomes "0", and
            ' anything else is returned as it stands.
            _result = _linesAndTubesBLL.SaveCentralVenousLines(_centralVenousDto, _FormSlno, _LcnSlno, _FormName)
            If _result <> "" Then
                _dictResult.Add("STATUS", _result)
            Else
                _dictResult.Add("STATUS", "0")
            End If
            Return _dictResult
        Catch ex As Exception
            ' The exception is logged, and its message is sent back as STATUS rather than
            ' rethrown.
            _genFunction.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Source : " & ex.Source, ex, "", "")
            _dictResult.Add("STATUS", ex.Message)
            Return _dictResult
        End Try
    End Function


    ''' <summary>
    ''' Switches the page to the history view. It hides the form and activity panels, shows
    ''' DivPrevious, loads history, fills a default date range and sets the button states.
    ''' </summary>
    Protected Sub btnLoad_ServerClick(sender As Object, e As EventArgs) Handles btnLoad.ServerClick

        Try


            ' Removing the inline display rule, instead of setting it to block, lets DivPrevious
            ' fall back to whatever display its stylesheet gives it.
            DivFormView.Attributes.CssStyle.Add("display", "none")
            DivActivity.Attributes.CssStyle.Add("display", "none")
            DivPrevious.Attributes.CssStyle.Remove("display")

            ' The date-picker setup is queued as client script through RunScript, so it runs in
            ' the browser after this postback renders.
            RunScript("SetDateTimePicker();", False)
            ' LoadHistory runs before the defaults below are filled in, so at that moment the date
            ' inputs still hold only what was posted back.
            LoadHistory()

            ' A blank start date defaults to yesterday in dd/MM/yyyy. AddDays(-1) crosses month
            ' and year edges, so on the first of a month it gives the last day of the previous
            ' month.
            If txt_fromDate.Value.Trim() = "" Then
                txt_fromDate.Value = DateTime.Now.AddDays(-1).ToString("dd/MM/yyyy")
            End If

            ' A blank end date defaults to today, giving a one-day window when both inputs were
            ' empty.
            If txt_toDate.Value.Trim() = "" Then
                txt_toDate.Value = DateTime.Now.ToString("dd/MM/yyyy")
            End If

            ' These jQuery calls run client-side once the page renders: they disable ViewButton
            ' and btnSave and enable btnNew.
            RunScript("$('#ViewButton').attr('disabled', true);", False)
            RunScript("$('#btnSave').attr('disabled', true);", False)
            RunScript("$('#btnNew').attr('disabled', false);", False)

            ' btnPreview is a server control, so Visible = True makes it render at all.
            ' DisplayNodeSelection runs last, after the panels and buttons are set.
            btnPreview.Visible = True
            DisplayNodeSelection()

        Catch ex As Exception
            ' Errors are logged with the method name, message, request URL and source, then
            ' swallowed. The page still renders with whatever changes were made before the
            ' failure.
            _genFun.AddToLogFile(("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name) & " , Exception Name: " & ex.Message & " Exception Path : " + Request.RawUrl + " Exception Source : " + ex.Source, ex, "", "")

        End Try
    End Sub


End Class
