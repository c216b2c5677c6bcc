' Builds the arterial line entry form as an HTML string and puts it into DivFormView.
' Create_ArterialLine asks LinesAndTubesCareBLL for the headline rows that match the text in
' hidSelectedText and the activity chosen in ddlActivity. It then writes one table row per
' headline and picks the input controls for each row from that row's LTC_SUBDESC caption. The
' markup is plain client HTML, so its inputs are read by client script or from posted form fields.
' Any exception is passed to _genFun.AddToLogFile, and the form stays empty.
Imports Cylaza.Sysatro.CAS.Domain
Imports System.Web.Services
Imports System.Data.SqlClient
Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

#Region "Create Log Object"
#End Region

#Region "Create Arterial Line Ctrl"
    ''' <summary>
    ''' Call this only after hidSelectedText and ddlActivity hold the user's choice, because both
    ''' feed the headline lookup. If ddlActivity has no selected item, SelectedItem.Text throws, and
    ''' the catch below only logs the error.
    ''' </summary>
    Public Sub Create_ArterialLine()
        Dim sb As New StringBuilder()
        Dim dtHeadlines As New DataTable
        Dim objTubes As Cylaza.Sysatro.CAS.Domain.LinesAndTubesCareBLL = New Cylaza.Sysatro.CAS.Domain.LinesAndTubesCareBLL()
        Try
            sb.Append("")
            ' The container is cleared first so that an empty result or a failure leaves nothing
            ' from an earlier call on screen.
            DivFormView.InnerHtml = ""
            ' Every returned row must have an LTC_SUBDESC column. Rows are rendered in the order
            ' the DataTable holds them.
            dtHeadlines = objTubes.GetLeftHeadlines(hidSelectedText.Value, ddlActivity.SelectedItem.Text)
            If dtHeadlines.Rows.Count > 0 Then
                ' With fixed table layout, the 20% width on the first cell sets the caption
                ' column, and the input column takes the remaining 80%.
                sb.AppendLine("<table border=1 style='table-layout:fixed; overflow:scroll; border-collapse:collapse; width:100%;'>")
                For Each dr As DataRow In dtHeadlines.Rows
                    sb.AppendLine("<tr><td style='width:20%;padding:5px; vertical-align:middle;'>" + dr("LTC_SUBDESC").ToString() + "</td>")
                    sb.AppendLine("<td style='padding:5px;'>")
                    ' Each caption is compared with fixed strings. A caption that matches no
                    ' branch still gets its row and caption cell, but its input cell is empty.
                    If dr("LTC_SUBDESC").ToString() = "Activity date and time" Then
                        ' The default value is the server clock when the form is built, not the
                        ' client's time. It includes seconds, which the placeholder does not show.
                        ' For example, 21:05:07 renders as 09:05:07 PM, and the AM/PM text follows
                        ' the current culture.
                        sb.AppendLine("<input type='Text' id='txt_InsertDt' placeholder='dd/mm/yyyy hh:mm am/pm' value='" + DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt") + "' ")
                        sb.AppendLine(" class='txtBox' readonly>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Type of Line" Then
                        ' Markup assigned through InnerHtml is sent to the browser as it is, so
                        ' runat='server' here does not create a server control. Server code can
                        ' only see the value through the posted field name txt_LineType.
                        sb.AppendLine("<input type='Text' id='txt_LineType' name='txt_LineType' class='txtBox' runat='server'>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Laterality" Then
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        ' These are checkboxes, not radios, so Right, Left and Umbilical can be
                        ' ticked together. They have no name attribute, so a form post does not
                        ' submit them, and script must read them by id.
                        sb.AppendLine("<input type='checkbox' value='Right' id='chk_Right' style='margin-right:5px; '>Right</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sb.AppendLine("<input type='checkbox' value='Left' id='chk_Left' style='margin-right:5px; '>Left</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 20%;'>")
                        sb.AppendLine("<input type='checkbox' value='Umbilical' id='chk_Umbilical' style='margin-right:5px; '>Umbilical</label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Site" Then
                        ' The labels alternate between 50% and 49% width so that the checkboxes
                        ' wrap two per line. With widths that add up to more than 100%, each box
                        ' would fall onto its own line.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='Radial' id='chk_Radial' style='margin-right:5px; '>Radial</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='Femoral' id='chk_Femoral' style='margin-right:5px; '>Femoral</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='Umbilicus' id='chk_Umbilicus' style='margin-right:5px; '>Umbilicus</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='Brachial' id='chk_Brachial' style='margin-right:5px; '>Brachial</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='DP' id='chk_DP' style='margin-right:5px; '>Dorsalis pedis</label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Indication for insertion" Then
                        sb.AppendLine("<input type='Text' id='txt_Indication' name='txt_Indication' class='txtBox' runat='server'>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Activity done by" Then
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        ' The two radios share the name rad_User, so only one can be checked. When
                        ' the activity value is "M", Nurse is preselected; any other value
                        ' preselects Doctor.
                        sb.AppendLine("<input type='radio' id='rad_Dr' name='rad_User' value='D' style='margin-right:5px;' ")
                        sb.AppendLine(IIf(ddlActivity.SelectedValue <> "M", "checked", "") & ">Doctor</label>&nbsp;&nbsp;&nbsp;")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;'>")
                        sb.AppendLine("<input type='radio' id='rad_Nr' name='rad_User' value='N' style='margin-right:5px;'")
                        sb.AppendLine(IIf(ddlActivity.SelectedValue = "M", "checked", "") & ">Nurse</label>&nbsp;&nbsp;&nbsp;")
                        ' The ids (txt_InsertBy, hdn_InsertBy) differ from the posted names
                        ' (txt_Nurse, hidn_Nurse). Script looks these fields up by id, but posted
                        ' values arrive under the names. The text box is narrowed to 50% only when
                        ' the activity value is not "M".
                        sb.AppendLine("<input type='Text' id='txt_InsertBy' name='txt_Nurse' class='txtBox' runat='server'")
                        sb.AppendLine(IIf(ddlActivity.SelectedValue <> "M", " style='width:50%;'", "") & ">")
                        sb.AppendLine("<input id='hdn_InsertBy' type='hidden' name='hidn_Nurse' runat='server'/>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Site Assessment" Then
                        ' Site Assessment writes ten unnamed checkboxes in 50%/49% pairs. Their
                        ' value codes, such as NCI or ABF, are what script reads when the boxes
                        ' are ticked.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='NCI' id='chk_NCI' style='margin-right:5px; '>Normal, Clean & Intact</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='Redness' id='chk_Redness' style='margin-right:5px; '>Redness</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='Leaking' id='chk_Leaking' style='margin-right:5px; '>Leaking</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='Oozing' id='chk_Oozing' style='margin-right:5px; '>Oozing</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='ABF' id='chk_ABF' style='margin-right:5px; '>Absence of back flow</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='DDI' id='chk_DDI' style='margin-right:5px; '>Dressing dry & intact</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='Swelling' id='chk_Swelling' style='margin-right:5px; '>Swelling</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='PO' id='chk_PO' style='margin-right:5px; '>Partially Out</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='Kinked' id='chk_Kinked' style='margin-right:5px; '>Kinked</label>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='AR' id='chk_AR' style='margin-right:5px; '>Accidental Removal</label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Site/Line Care" Then
                        ' In this group a <br> follows every second label, which forces the pairs
                        ' onto separate lines. The other groups rely on label widths alone.
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='LS' id='chk_LS' style='margin-right:5px; '>Line Secured</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='SC' id='chk_SC' style='margin-right:5px; '>Site Cleaned</label><br>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='TDA' id='chk_TDA' style='margin-right:5px; '>Transparent Dressing Applied</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='IF' id='chk_IF' style='margin-right:5px; '>Intermittent Flushing</label><br>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='PBF' id='chk_PBF' style='margin-right:5px; '>Pressure bag & IV fluid connected</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='DC' id='chk_DC' style='margin-right:5px; '>Dressing changed</label><br>")

                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='LR' id='chk_LR' style='margin-right:5px; '>Line removed</label>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 49%;'>")
                        sb.AppendLine("<input type='checkbox' value='HA' id='chk_HA' style='margin-right:5px; '>Hemostasis achieved</label><br>")
                        sb.AppendLine("<label style='display: inline-block; margin-bottom:3px;width: 50%;'>")
                        sb.AppendLine("<input type='checkbox' value='DA' id='chk_DA' style='margin-right:5px; '>Dressing applied</label>")
                    ElseIf dr("LTC_SUBDESC").ToString() = "Others" Then
                        ' The textarea is capped at 98% width so that its 90 columns cannot push
                        ' past the fixed-width cell.
                        sb.AppendLine("<textarea id='txt_Others' name='txt_Other' rows='4' cols='90' style='max-width:98%;'></textarea>")
                    End If
                    sb.AppendLine("</td>")
                    sb.AppendLine("</tr>")
                Next
                sb.AppendLine("</table>")
                ' The container is filled only when rows came back. An empty lookup leaves it as
                ' the empty string set earlier.
                DivFormView.InnerHtml = sb.ToString
            End If
        Catch ex As Exception
            ' The failure is logged with the method name, message, request URL and source, and is
            ' not rethrown. The page keeps rendering, showing an empty form area.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub
#End Region
End Class
