Imports System
Imports System.Web
Imports System.Reflection
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Services
Imports System.Collections.Generic
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core
Imports System.Text


Partial Public Class NS_LinesAndTubesCare

    Inherits System.Web.UI.Page


    <WebMethod>
    Public Shared Function SaveArterialLines(paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim dictResult As New Dictionary(Of String, String)
        Dim objLineDto As ArterialLineDto = New ArterialLineDto()
        Dim objLinesAndTubesCareBLL As LinesAndTubesCareBLL = New LinesAndTubesCareBLL()
        Dim objGen As GenFunction = New GenFunction()
        Dim dtm As DateTime
        Dim FormSlno As String = "", LcnSlno As String = "", FName As String = ""
        Dim dtAct As DataTable = New DataTable()

        Try
            With objLineDto
                If paramData("_ActivityDate").Trim() <> "" Then
                    If Not (objGen.ConvertToDate(paramData("_ActivityDate").Trim(), dtm, "dd/MM/yyyy hh:mm:ss tt")) Then
                        dictResult.Add("STATUS", "Format")
                        Return dictResult
                    Else
                        .ActivityDate = dtm
                        .DateRqd = "Y"
                        If dtm > DateTime.Now Then
                            dictResult.Add("STATUS", "Compare")
                            Return dictResult
                        ElseIf paramData("_Activity") <> "A" Then

                            dtAct = objLinesAndTubesCareBLL.GetActivityDates("AL", paramData("LcnSlno"))
                            If dtAct.Rows.Count > 0 Then
                                For Each drow As DataRow In dtAct.Rows

                                    If paramData("_Activity") = "M" Then      'Checking Monitoring condition
                                        If drow("LAC_ACTIVITY").ToString() = "A" And (Not IsDBNull(drow("ActivityDate"))) Then
                                            If drow("ActivityDate").CompareTo(dtm) > 0 Then
                                                dictResult.Add("STATUS", "Monitoring")
                                                Return dictResult
                                            End If
                                        End If
                                    ElseIf paramData("_Activity") = "D" Then   'Checking Discontinue condition
                                        If drow("LAC_ACTIVITY").ToString() = "M" And (Not IsDBNull(drow("ActivityDate"))) Then
                                            If drow("ActivityDate").CompareTo(dtm) > 0 Then
                                                dictResult.Add("STATUS", "Discontinue")
                                                Return dictResult
                                            End If
                                        End If
                                        If drow("LAC_ACTIVITY").ToString() = "A" And (Not IsDBNull(drow("ActivityDate"))) Then
                                            If drow("ActivityDate").CompareTo(dtm) > 0 Then
                                                dictResult.Add("STATUS", "Discontinue")
                                                Return dictResult
                                            End If
                                        End If
                                    ElseIf paramData("_Activity") = "R" Then   'Checking removal condition
                                        If drow("LAC_ACTIVITY").ToString() = "D" And (Not IsDBNull(drow("ActivityDate"))) Then
                                            If drow("ActivityDate").CompareTo(dtm) > 0 Then
                                                dictResult.Add("STATUS", "Removal")
                                                Return dictResult
                                            End If
                                        End If
                                        If drow("LAC_ACTIVITY").ToString() = "M" And (Not IsDBNull(drow("ActivityDate"))) Then
                                            If drow("ActivityDate").CompareTo(dtm) > 0 Then
                                                dictResult.Add("STATUS", "Removal")
                                                Return dictResult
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
                .Activity = paramData("_Activity")
                .LineType = paramData("LineType").Replace("'", "''")
                .LaterallyRight = paramData("Laterality_Right")
                .LaterallyLeft = paramData("Laterality_Left")
                .LaterallyUmbilical = paramData("Laterality_Umbilical")
                .SiteRadial = paramData("Site_Radial")
                .SiteFemoral = paramData("Site_Femoral")
                .SiteUmbilicus = paramData("Site_Umbilicus")
                .SiteBrachial = paramData("Site_Brachial")
                .DorsalisPedis = paramData("Site_DorsalisPedis")
                .InsertIndication = paramData("Indication").Replace("'", "''")
                .InsertedDoCode = paramData("InsertedBy")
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
                .IntermittentFlushing = paramData("IntermittentFlushing")
                .PressureBagConnected = paramData("PressureBag")
                .DressingChanged = paramData("DressingChanged")
                .LineRemoved = paramData("LineRemoved")
                .HemostasisAchieved = paramData("Hemostasis")
                .DressingApplied = paramData("DressingApplied")
                .Others = paramData("Others").Replace("'", "''")
                .UserMode = paramData("UserMode").ToString()

                .PatNo = paramData("PatNo")
                .UsCode = paramData("_UsCode")
                .IpNo = paramData("IpNo")
                .DoCode = paramData("_DoCode")
                .SlnoInsertion = paramData("InsertionSlno")
                FormSlno = paramData("FormSlno")
                LcnSlno = paramData("LcnSlno")
                Dim objInPatientBLL As InPatientBLL = New InPatientBLL()
                Dim dtBedCode As DataTable = New DataTable()
                dtBedCode = objInPatientBLL.GetPatientBedCode(paramData("IpNo"))
                If dtBedCode.Rows.Count > 0 Then
                    .BedCode = dtBedCode.Rows(0)("BD_CODE")
                Else
                    .BedCode = ""
                End If
                FName = paramData("FormName")

            End With
            Dim strMsg As String
            strMsg = objLinesAndTubesCareBLL.SaveArterialLine(objLineDto, FormSlno, LcnSlno, FName)
            If strMsg <> "" Then
                dictResult.Add("STATUS", strMsg)
            Else
                dictResult.Add("STATUS", "0")
            End If
            Return dictResult
        Catch ex As Exception
            objGen.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Source : " & ex.Source, ex, "", "")
            dictResult.Add("STATUS", ex.Message)
            Return dictResult
        End Try

    End Function

    Public Sub Create_UrinaryCathetral()
        Dim sb As New StringBuilder
        Dim dt As New DataTable
        Dim ltc As New LinesAndTubesCareBLL()
        Try
            ' DivFormView is emptied first, so it stays blank when no headlines come back or when
            ' an exception is thrown before the final assignment.
            sb.Append("")
            DivFormView.InnerHtml = ""

            ' Headlines come from hidSelectedText and the visible text of ddlActivity, so the rows
            ' shown depend on both the selected node and the chosen activity.
            dt = ltc.GetLeftHeadlines(hidSelectedText.Value, ddlActivity.SelectedItem.Text)
            If dt.Rows.Count > 0 Then
                sb.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")
                For Each drHead As DataRow In dt.Rows
                    ' The headline text is written into the cell as markup without encoding. It is
                    ' also the key for the branches below, so a headline that differs from the
                    ' expected text by any character gets an empty input cell.
                    sb.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" + drHead("LTC_SUBDESC").ToString() + "</td>")
                    sb.AppendLine("<td style='padding:5px;'>")
                    If drHead("LTC_SUBDESC").ToString() = "Activity date and time" Then

                        ' The field is pre-filled with the server's current time in the
                        ' "dd/MM/yyyy hh:mm:ss tt" pattern that the save methods parse. It is
                        ' readonly, so the browser user cannot change it.
                        sb.AppendLine("<input type='Text' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' value='" + System.DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt") + "' class='txtBox' readonly>")

                    ElseIf drHead("LTC_SUBDESC").ToString() = "Size" Then

                        ' There are eleven size checkboxes, from 5F to 24F, each in a label 12%
                        ' wide. The br after 14F puts the remaining five (16F to 24F) on a second
                        ' line.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='5F' id='chk_5F' style='margin-right:5px; '>5F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='6F' id='chk_6F' style='margin-right:5px; '>6F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='8F' id='chk_8F' style='margin-right:5px; '>8F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='10F' id='chk_10F' style='margin-right:5px; '>10F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='12F' id='chk_12F' style='margin-right:5px; '>12F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='14F' id='chk_14F' style='margin-right:5px; '>14F</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='16F' id='chk_16F' style='margin-right:5px; '>16F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='18F' id='chk_18F' style='margin-right:5px; '>18F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='20F' id='chk_20F' style='margin-right:5px; '>20F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='22F' id='chk_22F' style='margin-right:5px; '>22F</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 12%;'>")
                        sb.AppendLine("<input type='checkbox' value='24F' id='chk_24F' style='margin-right:5px; '>24F</label>")
                    ElseIf drHead("LTC_SUBDESC").ToString() = "Type of catheter" Then
                        ' Labels 50% and 49% wide lay the four catheter types out two per line,
                        ' with a br after the second one.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='Foley' id='chk_Foley' style='margin-right:5px; '>Foley’s catheter</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='Silicon' id='chk_Silicon' style='margin-right:5px; '>Silicon</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='SiliconCoated' id='chk_SC' style='margin-right:5px; '>Silicon coated</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='Rubber' id='chk_Rubber' style='margin-right:5px; '>Plain rubber catheter</label>")
                    ElseIf drHead("LTC_SUBDESC").ToString() = "Lumen" Then
                        ' The three lumen options sit side by side at 20% each. Because they are
                        ' checkboxes rather than radios, more than one can be ticked.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sb.AppendLine("<input type='checkbox' value='Single' id='chk_Single' style='margin-right:5px; '>Single</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sb.AppendLine("<input type='checkbox' value='Double' id='chk_Double' style='margin-right:5px; '>Double</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sb.AppendLine("<input type='checkbox' value='Triple' id='chk_Triple' style='margin-right:5px; '>Triple</label>")
                    ElseIf drHead("LTC_SUBDESC").ToString() = "Care" Then
                        ' Each care item is its own checkbox ending in a br, so the items stack
                        ' one per line. Several labels are split across two AppendLine calls,
                        ' which only adds a line break inside the label that the browser shows as
                        ' a space.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Aseptic' id='chk_Aseptic' style='margin-right:5px; '>Strict aseptic technique followed</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='ImmDrain' id='chk_ImmDrain' style='margin-right:5px; '>Immediate drain of urine inflated ")
                        sb.AppendLine("balloon</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='SecuredCath' id='chk_SecuredCath' style='margin-right:5px; '>Secured the catheter ")
                        sb.AppendLine("appropriately</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='ContDrainage' id='chk_ContDrainage' style='margin-right:5px; '>Continuous drainage bag ")
                        sb.AppendLine("connected</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='HangedBelow' id='chk_HangedBelow' style='margin-right:5px; '>Hanged below the level of ")
                        sb.AppendLine("bladder</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='CathCare' id='chk_CathCare' style='margin-right:5px; '>Catheter care given</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Perineal' id='chk_Perineal' style='margin-right:5px; '>Perineal care given</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='CathRmv' id='chk_CathRmv' style='margin-right:5px; '>Removed the catheter</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='bldrIrgtn' id='chk_bldrIrgtn' style='margin-right:5px; '>Continuous bladder irrigation</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Left Clamped' id='chk_Clamped' style='margin-right:5px; '>Clamped after instillation of ")
                        sb.AppendLine("medications</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='DrainUrine' id='chk_DrainUrine' style='margin-right:5px; '>Drain of urine noted at inflated ")
                        sb.AppendLine("balloon</label><br>")
                    ElseIf drHead("LTC_SUBDESC").ToString() = "Reason for Removal" Then
                        ' The seven removal reasons stack one per line, the same way as the care
                        ' items.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='DocOrder' id='chk_DocOrder' style='margin-right:5px; '>Doctors order</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Refused' id='chk_Refused' style='margin-right:5px; '>Patient refused to continue</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Occlusion' id='chk_Occlusion' style='margin-right:5px; '>Tube occlusion</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='Stopped' id='chk_Stopped' style='margin-right:5px; '>Strict intake output monitoring stopped</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='DueForChange' id='chk_Due' style='margin-right:5px; '>Due for change</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='AccidentalRmvl' id='chk_Removal' style='margin-right:5px; '>Accidental removal</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='checkbox' value='RemovedBefore' id='chk_RemovedBefore' style='margin-right:5px; '>Removed before 48 hours of post ")
                        sb.AppendLine("OP</label><br>")
                    ElseIf drHead("LTC_SUBDESC").ToString() = "Others" Then
                        ' The free-text box is capped at 98% of the cell width, so its 90 columns
                        ' do not overflow the fixed-layout table.
                        sb.AppendLine("<textarea id='txt_Others' name='txt_Other' rows='4' cols='90' style='max-width:98%;'></textarea>")
                    ElseIf drHead("LTC_SUBDESC").ToString() = "Activity done by" Then
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        ' Both radios share the name rad_User, so only one can be selected. Doctor
                        ' is pre-checked unless ddlActivity's value is "M", in which case Nurse is
                        ' pre-checked instead.
                        sb.AppendLine("<input type='radio' id='rad_Dr' name='rad_User' value='D' style='margin-right:5px;' ")
                        sb.AppendLine(IIf(Not (ddlActivity.SelectedValue = "M"), "checked", "") & ">Doctor</label>&nbsp;&nbsp;&nbsp;")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='radio' id='rad_Nr' name='rad_User' value='N' style='margin-right:5px;'")
                        sb.AppendLine(IIf(ddlActivity.SelectedValue = "M", "checked", "") & ">Nurse</label>&nbsp;&nbsp;&nbsp;")
                        ' The name box gets a 50% width style except when the activity value is
                        ' "M". The hidden hdn_InsertBy field beside it is written with no value.
                        sb.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' runat='server'")
                        sb.AppendLine(IIf(Not (ddlActivity.SelectedValue = "M"), " style='width:50%;'", "") & ">")
                        sb.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' runat='server'/>")
                    End If
                    sb.AppendLine("</td>")
                    sb.AppendLine("</tr>")
                Next
                sb.AppendLine("</table>")
                ' The markup is assigned only after every row is built, so a failure partway
                ' through leaves the div empty rather than half drawn.
                DivFormView.InnerHtml = sb.ToString()
            End If
        Catch ex As Exception
            ' Errors are logged with the request URL through the page's _genFun and are not
            ' rethrown, so the page still renders with an empty form area.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub

End Class
