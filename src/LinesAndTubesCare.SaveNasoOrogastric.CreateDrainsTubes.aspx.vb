Imports System.IO
Imports System.Web
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web.UI
Imports System.Web.Script.Serialization
Imports System.Web.Services
Imports System.Collections.Generic
Imports System.Web.UI.WebControls
Imports System.Web.Configuration

#Region " Class Lines And Tubes Care "

Partial Public Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

#Region " Save Naso or Orogastric Tube "

    ''' <summary> 
    ''' Saves the Naso or Orogastric Tube Details...
    ''' </summary>
    <System.Web.Services.WebMethod()> _
    Public Shared Function SaveNasoOrogastricTube(ByVal paramData As System.Collections.Generic.Dictionary(Of String, String)) As System.Collections.Generic.Dictionary(Of String, String)
        ' SaveNasoOrogastricTube follows the same path as the endotracheal save: date parse,
        ' future check, ordering checks against stored activities, copy to NasoOrogastricTubeDto,
        ' bed lookup and save. It always returns one "STATUS" entry, with the same codes:
        ' "Format", "Compare", "Monitoring", "Discontinue", "Removal", "0" for an empty save
        ' message, or a message text.
        Dim dictResult As New Dictionary(Of String, String)
        Dim NasoOrogastricTubeDet As New Cylaza.Sysatro.CAS.Core.NasoOrogastricTubeDto
        Dim objLinesAndTubesCareBLL As New Cylaza.Sysatro.CAS.Domain.LinesAndTubesCareBLL
        Dim gFun As New GenFunction
        ' The form and line serial numbers and the form name are kept outside the dto and passed
        ' to the save call as separate arguments.
        Dim strFormSlNo As String = "", strLnCSlNo As String = ""
        Dim strFormName As String = ""
        Dim dtActivityDate As New DataTable
        Try
            ' conDate holds the default DateTime until ConvertToDate succeeds. It is read only on
            ' that success path.
            Dim conDate As New DateTime
            With NasoOrogastricTubeDet
                ' A blank or all-space date is accepted and only sets DateRqd to "N". Only a
                ' non-blank date is parsed and checked.
                If paramData("_ActivityDate").Trim() <> "" Then
                    ' The text must match "dd/MM/yyyy hh:mm:ss tt", the pattern used to prefill
                    ' the date box. A missing AM/PM designator or a 24-hour hour returns "Format".
                    If Not gFun.ConvertToDate(paramData("_ActivityDate").Trim(), conDate, "dd/MM/yyyy hh:mm:ss tt") Then
                        dictResult.Add("STATUS", "Format")
                        Return dictResult
                    End If
                    ' ActivityDate and DateRqd are set before the future check. A rejected date
                    ' still returns before any other dto field is filled.
                    .ActivityDate = conDate
                    .DateRqd = "Y"
                    'if date is greather than current datetime, show msg as invalid datetime 
                    If Date.Compare(conDate, DateTime.Now) > 0 Then
                        ' Date.Compare is strictly greater than, so a date equal to the server's
                        ' current time passes. At 10:00 server time, an entry of 10:05 is refused.
                        dictResult.Add("STATUS", "Compare")
                        Return dictResult
                    End If
                    ' Activity "A" skips the ordering checks, so it can take any past date. M, D
                    ' and R are checked against the stored rows.
                    If paramData("_Activity") <> "A" Then
                        'They should get a warning if they are coming back and placing an earlier date that conflicts with the dates of the previous activity
                        dtActivityDate = objLinesAndTubesCareBLL.GetActivityDates("NOT", paramData("LcnSlno"))
                        If dtActivityDate.Rows.Count > 0 Then
                            ' Rule kept by the loop: M may not predate a stored A; D may not
                            ' predate a stored M or A; R may not predate a stored D or M. For
                            ' example, a stored M at 11:00 and a new R at 10:45 on the same day
                            ' give "Removal". Equal dates pass, and the first conflict found ends
                            ' the method.
                            For Each dr As DataRow In dtActivityDate.Rows
                                If paramData("_Activity") = "M" And dr("LNC_ACTIVITY").ToString() = "A" And Not IsDBNull(dr("ActivityDate")) Then
                                    If dr("ActivityDate").CompareTo(conDate) > 0 Then
                                        dictResult.Add("STATUS", "Monitoring")
                                        Return dictResult
                                    End If
                                End If
                                If paramData("_Activity") = "D" Then
                                    ' ElseIf is enough here because each row holds one
                                    ' LNC_ACTIVITY code. Either match alone rejects the date.
                                    If dr("LNC_ACTIVITY").ToString() = "M" And Not IsDBNull(dr("ActivityDate")) Then
                                        If dr("ActivityDate").CompareTo(conDate) > 0 Then
                                            dictResult.Add("STATUS", "Discontinue")
                                            Return dictResult
                                        End If
                                    ElseIf dr("LNC_ACTIVITY").ToString() = "A" And Not IsDBNull(dr("ActivityDate")) Then
                                        If dr("ActivityDate").CompareTo(conDate) > 0 Then
                                            dictResult.Add("STATUS", "Discontinue")
                                            Return dictResult
                                        End If
                                    End If
                                End If
                                If paramData("_Activity") = "R" Then
                                    ' R is compared only with D and M rows. An R dated before a
                                    ' stored A is not rejected by this loop.
                                    If dr("LNC_ACTIVITY").ToString() = "D" And Not IsDBNull(dr("ActivityDate")) Then
                                        If dr("ActivityDate").CompareTo(conDate) > 0 Then
                                            dictResult.Add("STATUS", "Removal")
                                            Return dictResult
                                        End If
                                    ElseIf dr("LNC_ACTIVITY").ToString() = "M" And Not IsDBNull(dr("ActivityDate")) Then
                                        If dr("ActivityDate").CompareTo(conDate) > 0 Then
                                            dictResult.Add("STATUS", "Removal")
                                            Return dictResult
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                Else
                    .DateRqd = "N"
                End If
                ' Activity is assigned after the date checks. All the flag fields below are copied
                ' as received, with no check that they are consistent with each other.
                .Activity = paramData("_Activity")
                ' Each tube size is a separate flag field. Nothing here requires exactly one of
                ' them to be set.
                .Size5F = paramData("Size5F")
                .Size6F = paramData("Size6F")
                .Size8F = paramData("Size8F")
                .Size10F = paramData("Size10F")
                .Size12F = paramData("Size12F")
                .Size14F = paramData("Size14F")
                .Size16F = paramData("Size16F")
                .Size18F = paramData("Size18F")
                .RightNostril = paramData("RightNostril")
                .LeftNostril = paramData("LeftNostril")
                .OralActivity = paramData("OralActivity")
                .IntactPatent = paramData("IntactPatent")
                .PlacedInStomach = paramData("PlacedInStomach")
                .Kinked = paramData("Kinked")
                .Occlusion = paramData("Occlusion")
                .Dislodged = paramData("Dislodged")
                .AccidentalRemoval = paramData("AccidentalRemoval")
                .Confirm_Aspiration = paramData("ConfirmAspiration")
                .Confirm_Ascultation = paramData("ConfirmAscultation")
                .Confirm_Xray = paramData("ConfirmXray")
                .Flushed = paramData("Flushed")
                .Secured = paramData("Secured")
                .ContinuousDrainage = paramData("ContinuousDrainage")
                .AdhesiveChanged = paramData("AdhesiveChanged")
                .Removed = paramData("Removed")
                ' Others is the only free-text value here, and every apostrophe in it is doubled,
                ' so "pt's" becomes "pt''s".
                .Others = paramData("Others").Replace("'", "''")
                ' InsertedDoCode is taken from the request key "InsertedBy".
                .InsertedDoCode = paramData("InsertedBy")
                .UserMode = paramData("UserMode").ToString()
                .PatNo = paramData("PatNo")
                .UsCode = paramData("_UsCode")
                .IpNo = paramData("IpNo")
                .DoCode = paramData("_DoCode")
                ' SlnoInsertion comes from "InsertionSlno", while FormSlno and LcnSlno go into the
                ' locals handed to the save.
                .SlnoInsertion = paramData("InsertionSlno")
                strFormSlNo = paramData("FormSlno")
                strLnCSlNo = paramData("LcnSlno")

                Dim objInPatientBLL As New Cylaza.Sysatro.CAS.Domain.InPatientBLL
                Dim dtBed As New DataTable

                ' The bed is looked up from IpNo on every save. Only the first row's BD_CODE is
                ' used, and no rows give an empty string.
                dtBed = objInPatientBLL.GetPatientBedCode(paramData("IpNo"))
                If dtBed.Rows.Count > 0 Then
                    .BedCode = dtBed.Rows(0)("BD_CODE")
                Else
                    .BedCode = ""
                End If
                strFormName = paramData("FormName")
            End With



            ' The dto plus the three loose values go to the business layer. A non-empty returned
            ' message is passed through as STATUS, and an empty one is reported as "0".
            Dim strMsg = objLinesAndTubesCareBLL.SaveNasoOrogastricTube(NasoOrogastricTubeDet, strFormSlNo, strLnCSlNo, strFormName)
            If strMsg <> "" Then
                dictResult.Add("STATUS", strMsg)
            Else
                dictResult.Add("STATUS", "0")
            End If
            Return dictResult
        Catch ex As Exception
            ' The exception is logged and its message returned as STATUS. A missing paramData key
            ' ends up here as a KeyNotFoundException message, so the caller always gets a
            ' dictionary back.
            gFun.AddToLogFile("Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception Name: " + ex.Message + " Exception Source : " + ex.Source, ex, "", "")
            dictResult.Add("STATUS", ex.Message)
            Return dictResult
        End Try

    End Function
#End Region

#Region " Create Drains And Tubes "

    ''' <summary>
    ''' Builds the drains and tubes entry form as raw HTML in DivFormView. Which rows appear depends
    ''' on the headline rows returned for hidSelectedText and the activity's display text. Each
    ''' row's input markup is fixed by an exact, case-sensitive match on LTC_SUBDESC.
    ''' </summary>
    Public Sub Create_DrainsTubes()
        Dim sb As New System.Text.StringBuilder()
        Dim dtHeadlines As New DataTable
        Dim objLinesAndTubesCareBLL As New Cylaza.Sysatro.CAS.Domain.LinesAndTubesCareBLL
        Try
            sb.Append("")
            ' The div is cleared first, so it stays empty when no headline rows return or an
            ' exception occurs before the final assignment.
            DivFormView.InnerHtml = ""
            dtHeadlines = objLinesAndTubesCareBLL.GetLeftHeadlines(hidSelectedText.Value, ddlActivity.SelectedItem.Text)
            If dtHeadlines.Rows.Count > 0 Then
                sb.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")
                ' Every headline row gives a label cell and an input cell. A description matching
                ' no branch below leaves the input cell empty.
                For Each dr As DataRow In dtHeadlines.Rows
                    sb.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" + dr("LTC_SUBDESC").ToString() + "</td>")
                    sb.AppendLine("<td style='padding:5px;'>")
                    If dr("LTC_SUBDESC").ToString() = "Activity date and time" Then
                        ' The box is prefilled with the server time in the pattern the save
                        ' methods parse, and it is readonly. An untouched value therefore passes
                        ' the "Format" check.
                        sb.AppendLine("<input type='Text' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' value='" + DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt") + "' class='txtBox' readonly>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Type of Tube/Drain" Then
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        ' No option carries a selected attribute, so the browser shows the first
                        ' one, Chest tube, as the default choice.
                        sb.AppendLine("<select name='Type' id='ddl_Type' runat='serevr'><option value='ChestTube'>Chest tube</option>")
                        sb.AppendLine("<option value='PigTailDrain'>Pig tail drain</option><option value='CorrigatedDrain'>Corrigated drain</option>")
                        sb.AppendLine("<option value='RubberCatheter'>Rubber catheter</option><option value='NephrostomyTube'>Nephrostomy tube</option>")
                        sb.AppendLine("<option value='EpiduralDrain'>Epidural drain</option><option value='ICPDrain'>ICP drain</option>")
                        sb.AppendLine("<option value='HemovacDrain'>Hemovac drain</option><option value='WoundDrain'>Wound drain</option>")
                        sb.AppendLine("<option value='AsciticFluidDrain'>Ascitic fluid drain</option><option value='PleuralDrain'>Pleural drain</option>")
                        sb.AppendLine("<option value='SuprapubicCatheter'>Suprapubic catheter</option><option value='Others'>Others</option>")
                        sb.AppendLine("<option value='LumbarDrain'>Lumbar drain</option></select></label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Activity done by" Then
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='radio' id='rad_Dr' name='rad_User' value='D' style='margin-right:5px;' ")
                        ' Doctor is preselected unless the activity value is "M", in which case
                        ' the next IIf preselects Nurse. The shared name rad_User keeps the two
                        ' radios exclusive.
                        sb.AppendLine(IIf(ddlActivity.SelectedValue <> "M", "checked", "") & ">Doctor</label>&nbsp;&nbsp;&nbsp;")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='radio' id='rad_Nr' name='rad_User' value='N' style='margin-right:5px;'")
                        sb.AppendLine(IIf(ddlActivity.SelectedValue = "M", "checked", "") & ">Nurse</label>&nbsp;&nbsp;&nbsp;")
                        sb.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' runat='server'")
                        ' The 50% width is added only when Doctor is the default. For "M" the box
                        ' keeps the width given by txtBox.
                        sb.AppendLine(IIf(ddlActivity.SelectedValue <> "M", " style='width:50%;'", "") & ">")
                        sb.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' runat='server'/>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Tube/Drain Assessment" Then
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        ' These checkboxes have ids but no name attribute, so a plain form post
                        ' would not send them. They are addressable by id only, and each id is
                        ' fixed, so a description repeated in the headline data would duplicate
                        ' ids.
                        sb.AppendLine("<input type='checkbox' id='chk_IntactPatent' style='margin-right:5px; '>Intact & Patent</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Kinked' style='margin-right:5px; '>Kinked</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Occluded' style='margin-right:5px; '>Occluded</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Dislodged' style='margin-right:5px; '>Dislodged</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_DrainingAdequate' style='margin-right:5px; '>Draining Adequate</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_NotDraining' style='margin-right:5px; '>Not Draining</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_IncreasedDrain' style='margin-right:5px; '>Increased Drain</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Oscillating' style='margin-right:5px; '>Oscillating</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Tidaling' style='margin-right:5px; '>Tidaling</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Leaking' style='margin-right:5px; '>Leaking</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px; width:30%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_AccidentRemoval' style='margin-right:5px; '>Accidental Removal</label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Colour of the Drain" Then
                        ' Only two colour choices are emitted for this description.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Bloody' style='margin-right:5px; '>Bloody</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_BloodTinged' style='margin-right:5px; '>Blood Tinged</label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Gauge" Then
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        sb.AppendLine("<input type='checkbox' value='Single' id='chk_Serous' style='margin-right:5px; '>Serous</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        sb.AppendLine("<input type='checkbox' value='Double' id='chk_Serosaguinous' style='margin-right:5px; '>Serosaguinous</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        sb.AppendLine("<input type='checkbox' value='Triple' id='chk_StrawColoured' style='margin-right:5px; '>Straw coloured</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        sb.AppendLine("<input type='checkbox' value='Single' id='chk_ClearFluid' style='margin-right:5px; '>Clear Fluid</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        sb.AppendLine("<input type='checkbox' value='Double' id='chk_Cloudy' style='margin-right:5px; '>Cloudy</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 30%;'>")
                        sb.AppendLine("<input type='checkbox' value='Triple' id='chk_Yellow' style='margin-right:5px; '>Yellow</label>")

                    ElseIf dr("LTC_SUBDESC").ToString() = "Care" Then
                        ' The markup here repeats the naso/orogastric "Care" row, so the ids
                        ' chk_Flushed through chk_Removed are the same in both forms.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Flushed' style='margin-right:5px; '>Flushed</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Secured' style='margin-right:5px; '>Secured</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_ContinuousDrainage' style='margin-right:5px; '>Continuous Drainage</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_AdhesiveChanged' style='margin-right:5px; '>Adhesive changed</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' id='chk_Removed' style='margin-right:5px; '>Removed</label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Other" Then
                        sb.AppendLine("<textarea id='txt_Others' name='txt_Other' rows='4' cols='90' style='max-width:98%;'></textarea>")
                    End If
                    sb.AppendLine("</td>")
                    sb.AppendLine("</tr>")
                Next
                sb.AppendLine("</table>")
                ' The built HTML is assigned only after the table is closed, so a failure inside
                ' the loop never leaves partial markup in the div.
                DivFormView.InnerHtml = sb.ToString()
            End If

        Catch ex As Exception
            ' The error is logged with the raw URL and swallowed, so the page still renders with
            ' the cleared div.
            _genFun.AddToLogFile("Method Name : " + System.Reflection.MethodBase.GetCurrentMethod.Name + " , Exception Name: " + ex.Message + " Exception Path : " + Request.RawUrl + " Exception Source : " + ex.Source, ex, "", "")
        End Try
    End Sub

#End Region

End Class

#End Region
