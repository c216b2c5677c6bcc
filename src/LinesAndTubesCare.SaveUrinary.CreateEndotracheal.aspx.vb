Imports System.Web.Services
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Core.Framework
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports Cylaza.Sysatro.CAS.Domain.Framework.CAS
Imports System.Text
Imports System.Drawing

Partial Public Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

#Region "Global Variables"

#End Region

#Region "Page Events"
#End Region

#Region "Ajax Methods"

    ''' <summary>
    ''' Handles a save request for a urinary catheter entry and always returns a dictionary with a
    ''' single STATUS entry. "Format" means the date could not be parsed, and "Compare" means the
    ''' date is in the future. "Monitoring", "Discontinue" and "Removal" mean the date is earlier
    ''' than an earlier step of the same line. Any other value is the BLL's error text or an
    ''' exception message, and "0" means the save succeeded. A missing key in paramData makes the
    ''' indexer throw, so the exception message comes back as STATUS.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function SaveUrinaryCathetral(ByVal paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        ' Every path adds STATUS exactly once and then returns at once, so Add never meets a
        ' duplicate key.
        Dim DocResult As New Dictionary(Of String, String)
        Dim InputUrinary As New UrinaryCathetralDto
        Dim UrinaryBLL As New LinesAndTubesCareBLL
        Dim GenFun As New GenFunction
        ' This stays at DateTime.MinValue when the activity date is blank, but DateRqd is then
        ' "N", so the ordering checks below never compare against it.
        Dim dtmDate As DateTime
        Dim strError As String = ""
        Dim FormSlno As String = ""
        Dim LcnSlno As String = ""
        Dim strFormName As String = ""
        Try
            With InputUrinary
                ' A blank date leaves ActivityDate unset on the DTO and skips both the future-date
                ' check and the ordering checks.
                If paramData("_ActivityDate").Trim = "" Then
                    .DateRqd = "N"
                Else
                    ' The text must match day/month/year followed by a 12-hour time with seconds
                    ' and an AM/PM marker, so "02:30:00 PM" is read as 14:30. If ConvertToDate
                    ' reports failure, the method stops before anything is saved.
                    If (GenFun.ConvertToDate(paramData("_ActivityDate").Trim, dtmDate, "dd/MM/yyyy hh:mm:ss tt") = False) Then
                        DocResult.Add("STATUS", "Format")
                        Return DocResult
                    Else
                        ' ActivityDate is set before the future-date test, but an early return
                        ' means the DTO is simply discarded.
                        .ActivityDate = dtmDate

                        ' "Y" is what enables the ordering checks against earlier rows further
                        ' down.
                        .DateRqd = "Y"

                        'The activity date may not be later than now
                        If dtmDate > DateTime.Now Then
                            DocResult.Add("STATUS", "Compare")
                            Return DocResult
                        End If
                    End If
                End If

                'Get Last Record
                Dim ActivityDates As New DataTable
                ' An insertion ("A") is never compared with earlier rows. Other activities are
                ' compared only when a date was given. Activity codes other than M, D and R pass
                ' through the loop without any check.
                If paramData("_Activity") <> "A" And .DateRqd = "Y" Then

                    ' "UC" is this kind's code, the same node code the tests use. Each returned
                    ' row is read for its LUC_ACTIVITY code and its ActivityDate, and rows with a
                    ' null date are ignored.
                    ActivityDates = UrinaryBLL.GetActivityDates("UC", paramData("LcnSlno"))
                    If ActivityDates.Rows.Count > 0 Then

                        'Validate Monitoring Date
                        For Each dr As DataRow In ActivityDates.Rows
                            ' A monitoring entry must not be earlier than any insertion. For
                            ' example, with an insertion at 10:00 and monitoring at 09:00, the
                            ' row's date compares greater, so the save is refused. Equal times are
                            ' accepted.
                            If paramData("_Activity") = "M" Then
                                If dr("LUC_ACTIVITY").ToString = "A" And IsDBNull(dr("ActivityDate")) = False Then
                                    ' CompareTo is called on the cell's Object value, so the call
                                    ' is resolved at run time against the column's actual type.
                                    If dr("ActivityDate").CompareTo(dtmDate) > 0 Then
                                        DocResult.Add("STATUS", "Monitoring")
                                        Return DocResult
                                    End If
                                End If
                            End If

                            'Validate Discharge date
                            If paramData("_Activity") = "D" Then
                                ' A discontinue entry is checked against both the monitoring rows
                                ' and the insertion rows. Either one dated later than the new time
                                ' refuses the save with the same "Discontinue" status.
                                If dr("LUC_ACTIVITY").ToString = "M" And IsDBNull(dr("ActivityDate")) = False Then
                                    If dr("ActivityDate").CompareTo(dtmDate) > 0 Then
                                        DocResult.Add("STATUS", "Discontinue")
                                        Return DocResult
                                    End If
                                End If
                                If dr("LUC_ACTIVITY").ToString = "A" And IsDBNull(dr("ActivityDate")) = False Then
                                    If dr("ActivityDate").CompareTo(dtmDate) > 0 Then
                                        DocResult.Add("STATUS", "Discontinue")
                                        Return DocResult
                                    End If
                                End If
                            End If

                            'Validate Removal Date
                            If paramData("_Activity") = "R" Then
                                ' A removal is checked only against discontinue rows and
                                ' monitoring rows. An insertion row dated after the removal time
                                ' does not block it.
                                If dr("LUC_ACTIVITY").ToString = "D" And IsDBNull(dr("ActivityDate")) = False Then
                                    If dr("ActivityDate").CompareTo(dtmDate) > 0 Then
                                        DocResult.Add("STATUS", "Removal")
                                        Return DocResult
                                    End If
                                End If
                                If dr("LUC_ACTIVITY").ToString = "M" And IsDBNull(dr("ActivityDate")) = False Then
                                    If dr("ActivityDate").CompareTo(dtmDate) > 0 Then
                                        DocResult.Add("STATUS", "Removal")
                                        Return DocResult
                                    End If
                                End If
                            End If
                        Next

                    End If
                End If
                ' The activity code is stored exactly as sent, only after every ordering check has
                ' passed.
                .Activity = paramData("_Activity")

                'Assigning to DTO
                .Size5F = paramData("Size5F")
                ' Each checkbox value is copied as sent, with no validation. Every key listed here
                ' must be present in paramData, or the indexer throws and the catch returns the
                ' exception text.
                .Size6F = paramData("Size6F")
                .Size8F = paramData("Size8F")
                .Size10F = paramData("Size10F")
                .Size12F = paramData("Size12F")
                .Size14F = paramData("Size14F")
                .Size16F = paramData("Size16F")
                .Size18F = paramData("Size18F")
                .Size20F = paramData("Size20F")
                .Size22F = paramData("Size22F")
                .Size24F = paramData("Size24F")
                ' The request key is "Type_Foley" while the DTO property is Type_Foleys. The tests
                ' use this key as the UC flag, which they read back from LUC_CATHETERTYPEFOLEY.
                .Type_Foleys = paramData("Type_Foley")
                .Type_Silicon = paramData("Type_Silicon")
                .Type_SiliconCoat = paramData("Type_SiliconCoat")
                .Type_Rubber = paramData("Type_Rubber")
                .Lumen_Single = paramData("Lumen_Single")
                .Lumen_Double = paramData("Lumen_Double")
                .Lumen_Triple = paramData("Lumen_Triple")
                .AsepticTechniq = paramData("AsepticTechniq")
                .ImmediateDrain = paramData("ImmediateDrain")
                .SecuredCatheter = paramData("SecuredCatheter")
                .ContinuousDrainage = paramData("ContinuousDrainage")
                .HangedBlwLvl = paramData("HangedBlwLvl")
                .CatheterCare = paramData("CatheterCare")
                .PerinealCare = paramData("PerinealCare")
                .RemovedCatheter = paramData("RemovedCatheter")
                .BladderIrrigation = paramData("BladderIrrigation")
                .Clamped = paramData("Clamped")
                .DrainOfUrine = paramData("DrainOfUrine")
                .DocOrder = paramData("DocOrder")
                .Refused = paramData("Refused")
                .TubeOcclusion = paramData("TubeOcclusion")
                .MonitoringStopped = paramData("MonitoringStopped")
                .DueForChange = paramData("DueForChange")
                .AccidentalRmvl = paramData("AccidentalRmvl")
                .RemovedBefore48hrs = paramData("RemovedBefore48hrs")
                ' Only this free-text field has its single quotes doubled, so "it's" is stored as
                ' "it''s".
                .Others = paramData("Others").Replace("'", "''")
                ' The performer code comes from "InsertedBy", while DoCode below comes from
                ' "_DoCode". These are two separate request keys.
                .InsertedDoCode = paramData("InsertedBy")
                .UserMode = paramData("UserMode").ToString
                .PatNo = paramData("PatNo")
                .UsCode = paramData("_UsCode")
                .IpNo = paramData("IpNo")
                .DoCode = paramData("_DoCode")

                ' Added for Delete Records Not show
                .SlnoInsertion = paramData("InsertionSlno")
                ' FormSlno and LcnSlno are not put on the DTO. They are passed to the BLL save as
                ' separate arguments.
                FormSlno = paramData("FormSlno")
                LcnSlno = paramData("LcnSlno")

                'Get Bed code
                Dim curBL As New InPatientBLL
                Dim dtBed As New DataTable
                ' The bed is looked up by IpNo. Only the first row's BD_CODE is used, and when
                ' there is no row the bed code is an empty string.
                dtBed = curBL.GetPatientBedCode(paramData("IpNo"))
                If dtBed.Rows.Count > 0 Then
                    .BedCode = dtBed.Rows(0)("BD_CODE")
                Else
                    .BedCode = ""
                End If

                ' The form name travels beside the DTO into the save call.
                strFormName = paramData("FormName")

            End With
            ' The BLL's return value decides the outcome. An empty string counts as success, and
            ' any other text is passed back to the caller verbatim.
            strError = UrinaryBLL.SaveUrinaryCathetral(InputUrinary, FormSlno, LcnSlno, strFormName)

            'Return Message
            If strError <> "" Then
                DocResult.Add("STATUS", strError)
            Else
                ' "0" is the success marker the caller checks for.
                DocResult.Add("STATUS", "0")
            End If
            Return DocResult
        Catch ex As Exception
            ' The exception is logged with the method name, message and source. The message then
            ' becomes STATUS, in the same slot the BLL's error texts use.
            GenFun.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Source : " & ex.Source, ex, "", "")
            DocResult.Add("STATUS", ex.Message)
            Return DocResult
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Builds the endotracheal tube care form as raw HTML and places it in DivFormView. There is
    ''' one table row for each subheading that GetLeftHeadlines returns for the selected tree text
    ''' and activity text. Each row has a label cell at 20% width and an input cell chosen by exact
    ''' text match on LTC_SUBDESC. A heading that matches no branch gets an empty input cell.
    ''' </summary>
    Public Sub Create_EndotrachealTubeCare()
        Dim strDiv As New StringBuilder
        Dim DtSubHead As New DataTable
        Dim _tlcBLL As New LinesAndTubesCareBLL
        Try
            strDiv.Append("")
            ' The div is cleared first, so it stays empty when no headings come back or an
            ' exception occurs before the final assignment.
            Me.DivFormView.InnerHtml = ""

            ' The lookup uses the activity's display text, while the Doctor/Nurse defaults below
            ' use its SelectedValue.
            DtSubHead = _tlcBLL.GetLeftHeadlines(Me.hidSelectedText.Value, ddlActivity.SelectedItem.Text)
            If DtSubHead.Rows.Count > 0 Then

                strDiv.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")
                For Each rowheader As DataRow In DtSubHead.Rows
                    ' The heading text is written into the HTML as it comes from the table.
                    strDiv.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" & rowheader("LTC_SUBDESC").ToString() & "</td>")
                    strDiv.AppendLine("<td style='padding:5px;'>")
                    ' Every branch compares the heading with a fixed literal, exactly and
                    ' case-sensitively. A heading spelled differently falls through and gets an
                    ' empty cell.
                    If rowheader("LTC_SUBDESC").ToString = "Activity date and time" Then

                        ' The box is prefilled with the server's current time in the same pattern
                        ' the save methods parse, and it is readonly. The AM/PM marker here
                        ' follows the current thread culture, whereas the tests' Stamp uses the
                        ' invariant culture.
                        strDiv.AppendLine("<input type='Text' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' value='" & Date.Now.ToString("dd/MM/yyyy hh:mm:ss tt") & "' class='txtBox' readonly>")

                    ElseIf rowheader("LTC_SUBDESC").ToString = "Readiness prior Insertion" Then

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        ' The checkbox ids are the only handles the client script has on these
                        ' inputs. Renaming one breaks the code that reads it.
                        strDiv.AppendLine("<input type='checkbox' id='chk_Sedated' style='margin-right:5px; '>Sedated</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' id='chk_Accessory' style='margin-right:5px; '>Appropriate ET tube, Laryngoscope & other accessories</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' id='chk_Suction' style='margin-right:5px; '>Suction</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' id='chk_ACO' style='margin-right:5px; '>Ambu connected Oxygen</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' id='chk_VentStandBy' style='margin-right:5px; '>Ventilator stand by</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' id='chk_NA' style='margin-right:5px; '>Not applicable</label><br>")

                    ElseIf rowheader("LTC_SUBDESC").ToString = "Activity done by" Then

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        ' Both radios share the name rad_User, so only one can be chosen. Their
                        ' values D and N are the user-mode codes sent with a save.
                        strDiv.AppendLine("<input type='radio' id='rad_Dr' name='rad_User' value='D' style='margin-right:5px;' ")
                        ' Doctor is preselected for every activity except "M".
                        strDiv.AppendLine(IIf(ddlActivity.SelectedValue <> "M", "checked", "") & ">Doctor</label>&nbsp;&nbsp;&nbsp;")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='radio' id='rad_Nr' name='rad_User' value='N' style='margin-right:5px;'")
                        ' Nurse is preselected only when the activity value is "M".
                        strDiv.AppendLine(IIf(ddlActivity.SelectedValue = "M", "checked", "") & ">Nurse</label>&nbsp;&nbsp;&nbsp;")
                        ' Markup assigned through InnerHtml is not parsed by ASP.NET. This runat
                        ' attribute is therefore plain text to the browser, and the box is not a
                        ' server control.
                        strDiv.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' runat='server'")
                        ' The text box is narrowed to half width only when Doctor is preselected.
                        strDiv.AppendLine(IIf(ddlActivity.SelectedValue <> "M", " style='width:50%;'", "") & ">")
                        strDiv.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hid_Nurse' runat='server'/>")


                    ElseIf rowheader("LTC_SUBDESC").ToString = "Indication for insertion" Then

                        strDiv.AppendLine("<input type='Text' id='txt_Indication' class='txtBox' runat='server'>")

                    ElseIf rowheader("LTC_SUBDESC").ToString = "Site of insertion" Then

                        ' Each of the four site checkboxes takes 20% of the width, so all four sit
                        ' on one line.
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Single' id='chk_Oral' style='margin-right:5px; '>Oral</label>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Double' id='chk_Nasal' style='margin-right:5px; '>Nasal</label>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Triple' id='chk_Cuffed' style='margin-right:5px; '>Cuffed</label>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Triple' id='chk_Uncuffed' style='margin-right:5px; '>Uncuffed</label>")

                    ElseIf rowheader("LTC_SUBDESC").ToString = "Size" Then
                        strDiv.AppendLine("<input type='Text' id='txt_Size' class='txtBox' runat='server'>")

                    ElseIf rowheader("LTC_SUBDESC").ToString = "Lip Level" Then
                        strDiv.AppendLine("<input type='Text' id='txt_LipLevel' class='txtBox' runat='server'>")

                    ElseIf rowheader("LTC_SUBDESC").ToString = "Placement confirmed by" Then
                        ' Widths of 50% and 49% put the options two to a line. With five boxes,
                        ' the last line holds one.
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='5F' id='chk_Auscultation' style='margin-right:5px; '>Auscultation</label>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='6F' id='chk_ChestXray' style='margin-right:5px; '>Chest X ray</label>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='8F' id='chk_Capnography' style='margin-right:5px; '>Capnography</label>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='10F' id='chk_BilatChestMvmt' style='margin-right:5px; '>Bilateral Chest movement</label>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='12F' id='chk_O2Saturation' style='margin-right:5px; '>O2 saturation </label>")


                    ElseIf rowheader("LTC_SUBDESC").ToString = "Care" Then
                        ' This uses the same two-column layout as the placement block, with nine
                        ' options, and a break after the second option.
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Foley' id='chk_TubeSecured' style='margin-right:5px; '>Tube secured</label>")
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Silicon' id='chk_Suctioned' style='margin-right:5px; '>Suctioned</label><br>")
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='SiliconCoated' id='chk_VentConn' style='margin-right:5px; '>Ventilator connected</label>")
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Rubber' id='chk_OralCare' style='margin-right:5px; '>Oral care</label>")
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Rubber' id='chk_SubglotticSuction' style='margin-right:5px; '>Subglottic suction</label>")
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Rubber' id='chk_CuffDeflated' style='margin-right:5px; '>Cuff deflated</label>")
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Rubber' id='chk_OropharyngealSuction' style='margin-right:5px; '>Oropharyngeal suction</label>")
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Rubber' id='chk_O2ByMask' style='margin-right:5px; '>O2 by face mask after removal of endotracheal removal</label>")
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Rubber' id='chk_FowlerPosition' style='margin-right:5px; '>Fowler’s position</label>")

                    ElseIf rowheader("LTC_SUBDESC").ToString = "VAP Bundle Compliance" Then
                        ' Each VAP bundle option sits on its own line because of the trailing
                        ' <br>. The last option has no <br>.
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Single' id='chk_HBE' style='margin-right:5px; '>30-degree Head of Bed Elevation</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Double' id='chk_MouthWash' style='margin-right:5px; '>Chlorhexidine mouth wash</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Triple' id='chk_DailySedation' style='margin-right:5px; '>Daily Sedation Vacation & assessment of readiness to extubate</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Single' id='chk_ProtonPump' style='margin-right:5px; '>Proton pump inhibitors</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Double' id='chk_H2Receptor' style='margin-right:5px; '>H2 receptor Antagonist</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Triple' id='chk_Antacid' style='margin-right:5px; '>Antacid</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Single' id='chk_LowMolecular' style='margin-right:5px; '>Low Molecular Weight Peparin Prophylaxis</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Double' id='chk_Heparin' style='margin-right:5px; '>Unfractionated Heparin</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Triple' id='chk_BldThinner' style='margin-right:5px; '>Other blood thinners</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Single' id='chk_TED' style='margin-right:5px; '>TED applied</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Double' id='chk_DVT' style='margin-right:5px; '>DVT pump</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Triple' id='chk_FreqPosChng' style='margin-right:5px; '>Frequent Position change</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Single' id='chk_VAPNa' style='margin-right:5px; '>Not Applicable</label>")

                    ElseIf rowheader("LTC_SUBDESC").ToString = "Details" Then
                        ' max-width keeps the 90-column textarea inside the cell on narrow
                        ' screens.
                        strDiv.AppendLine("<textarea id='txt_Details' name='txt_Details' rows='4' cols='90' style='max-width:98%;'></textarea>")


                    ElseIf rowheader("LTC_SUBDESC").ToString = "Reason for Removal" Then

                        ' Each removal reason is a separate checkbox, so more than one can be
                        ' ticked.
                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='Aseptic' id='chk_SpondBreath' style='margin-right:5px; '>Spontaneous breathing</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='ImmDrain' id='chk_AccRmvl' style='margin-right:5px; '>Accidental removal")
                        strDiv.AppendLine("</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='SecuredCath' id='chk_RplceTube' style='margin-right:5px; '>Replacing with tracheostomy tube")
                        strDiv.AppendLine("</label><br>")

                        strDiv.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        strDiv.AppendLine("<input type='checkbox' value='ContDrainage' id='chk_ReasonNa' style='margin-right:5px; '>Not applicable")
                        strDiv.AppendLine("</label><br>")

                    End If
                    ' The cell and row are closed for every heading, matched or not, so the table
                    ' structure stays balanced.
                    strDiv.AppendLine("</td>")
                    strDiv.AppendLine("</tr>")
                Next

                strDiv.AppendLine("</table>")
                ' This assignment is the only one after the clear, so the form appears only when
                ' headings were found and the whole build succeeded.
                Me.DivFormView.InnerHtml = strDiv.ToString()
            End If
        Catch ex As Exception
            ' The failure is logged together with the request URL and then swallowed. The page
            ' goes on rendering with an empty form div.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub

End Class
