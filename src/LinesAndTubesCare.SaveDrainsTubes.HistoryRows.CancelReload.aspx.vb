Imports Cylaza.Sysatro.CAS.Domain
Imports System.Web.UI
Imports Cylaza.Sysatro.CAS.Core
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Services

Partial Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page

#Region "Method : SaveDrainsTubes"
    ''' <summary>
    ''' Server method that follows the same flow as SaveArterialLines, but for drains and tubes. It
    ''' parses and checks the activity date, checks ordering against earlier "DT" activity rows,
    ''' copies the posted keys into a DrainsTubesDto, adds the bed code and saves. It returns a
    ''' dictionary whose "STATUS" is a check code, the save message, "0", or an exception message.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function SaveDrainsTubes(paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        Dim dtls As New DrainsTubesDto
        Dim bllLinesAndTubesCare As New LinesAndTubesCareBLL
        ' A local GenFunction is needed because a Shared method cannot reach the instance _genFun
        ' that the page's other handlers use.
        Dim _genFun As New GenFunction
        Dim strFormSlno As String = ""
        Dim strLcnSlno As String = ""
        Dim strFormName As String = ""
        ' The value starts at DateTime.MinValue and stays there when no date is posted. Only a
        ' successfully parsed value is copied to the DTO.
        Dim ActivityDate As New DateTime
        Dim dtActivity As New DataTable
        Dim bllPatient As InPatientBLL
        Dim dtPatientDetl As DataTable
        Dim _drDate As DataRow
        Try

            With dtls
                If paramData("_ActivityDate").Trim <> "" Then

                    ' The parse and the future check are separate If blocks here rather than
                    ' nested ones, with the same results. A bad format returns "Format" and a
                    ' future time returns "Compare", both before any database lookup.
                    If _genFun.ConvertToDate(paramData("_ActivityDate").Trim, ActivityDate, "dd/MM/yyyy hh:mm:ss tt") = False Then

                        dic.Add("STATUS", "Format")
                        Return dic
                    End If
                    .ActivityDate = ActivityDate
                    .DateRqd = "Y"

                    If ActivityDate > DateTime.Now Then

                        dic.Add("STATUS", "Compare")
                        Return dic
                    End If


                    ' Activity "A" needs no ordering check. Every other code loads this line's
                    ' earlier dates with type "DT" and compares them by their LDC_ACTIVITY code.
                    If paramData("_Activity") <> "A" Then


                        dtActivity = bllLinesAndTubesCare.GetActivityDates("DT", paramData("LcnSlno"))

                        If dtActivity.Rows.Count > 0 Then

                            ' The three If blocks below are independent, but only the one matching
                            ' _Activity can run, because that value does not change during the
                            ' loop. The first conflict returns at once, and rows with a null date
                            ' are skipped.
                            For Each _drDate In dtActivity.Rows



                                If paramData("_Activity") = "M" Then
                                    If _drDate("LDC_ACTIVITY").ToString() = "A" And IsDBNull(_drDate("ActivityDate")) = False Then
                                        ' A positive CompareTo means the stored activity is later
                                        ' than the new one. For example, an "A" row at 09:00 with
                                        ' monitoring entered at 08:30 returns "Monitoring", while
                                        ' monitoring entered at exactly 09:00 is accepted.
                                        If (_drDate("ActivityDate").CompareTo(ActivityDate)) > 0 Then

                                            dic.Add("STATUS", "Monitoring")
                                            Return dic
                                        End If
                                    End If


                                End If


                                ' Discontinue must not come before any "M" or "A" row. The removal
                                ' block below checks "D" and "M" rows only.
                                If paramData("_Activity") = "D" Then
                                    If _drDate("LDC_ACTIVITY").ToString() = "M" And IsDBNull(_drDate("ActivityDate")) = False Then
                                        If (_drDate("ActivityDate").CompareTo(ActivityDate)) > 0 Then

                                            dic.Add("STATUS", "Discontinue")
                                            Return dic
                                        End If
                                    End If
                                    If _drDate("LDC_ACTIVITY").ToString() = "A" And IsDBNull(_drDate("ActivityDate")) = False Then
                                        If (_drDate("ActivityDate").CompareTo(ActivityDate)) > 0 Then

                                            dic.Add("STATUS", "Discontinue")
                                            Return dic
                                        End If
                                    End If

                                End If
                                If paramData("_Activity") = "R" Then
                                    If _drDate("LDC_ACTIVITY").ToString() = "D" And IsDBNull(_drDate("ActivityDate")) = False Then
                                        If (_drDate("ActivityDate").CompareTo(ActivityDate)) > 0 Then

                                            dic.Add("STATUS", "Removal")
                                            Return dic
                                        End If
                                    End If
                                    If _drDate("LDC_ACTIVITY").ToString() = "M" And IsDBNull(_drDate("ActivityDate")) = False Then
                                        If (_drDate("ActivityDate").CompareTo(ActivityDate)) > 0 Then

                                            dic.Add("STATUS", "Removal")
                                            Return dic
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
                .TubeDrainType = paramData("TubeDrainType")
                .InsertedDoCode = paramData("InsertedBy")
                .IntactPatent = paramData("IntactPatent")
                .Kinked = paramData("Kinked")
                .Occluded = paramData("Occluded")
                .Dislodged = paramData("Dislodged")
                .DrainingAdequate = paramData("DrainingAdequate")
                .NotDraining = paramData("NotDraining")
                .IncreasedDrain = paramData("IncreasedDrain")
                .Oscillating = paramData("Oscillating")
                .Tidaling = paramData("Tidaling")
                .Leaking = paramData("Leaking")
                .AccidentalRemoval = paramData("AccidentalRemoval")
                .Color_Bloody = paramData("Color_Bloody")
                .Color_BloodTinged = paramData("Color_BloodTinged")
                .Gauge_Serous = paramData("Gauge_Serous")
                .Gauge_Serosaguinous = paramData("GaugeSerosaguinous")
                .Gauge_StrawColoured = paramData("GaugeStrawColoured")
                .Gauge_ClearFluid = paramData("GaugeClearFluid")
                .Gauge_Cloudy = paramData("GaugeCloudy")
                .Gauge_Yellow = paramData("GaugeYellow")
                .Flushed = paramData("Flushed")
                .Secured = paramData("Secured")
                .ContinuousDrainage = paramData("ContinuousDrainage")
                .AdhesiveChanged = paramData("AdhesiveChanged")
                .Removed = paramData("Removed")
                ' Only the free-text Other field has its single quotes doubled; the drain type and
                ' every flag are copied as sent. A missing key throws KeyNotFoundException into
                ' the Catch.
                .Other = paramData("Other").Replace("'", "''")

                .UserMode = paramData("UserMode").ToString()
                .PatNo = paramData("PatNo")
                .UsCode = paramData("_UsCode")
                .IpNo = paramData("IpNo")
                .DoCode = paramData("_DoCode")
                ' Identifiers are copied as sent. FormSlno, LcnSlno and FormName go to the save
                ' call as separate arguments rather than on the DTO.
                .SlnoInsertion = paramData("InsertionSlno")
                strFormSlno = paramData("FormSlno")
                strLcnSlno = paramData("LcnSlno")
                bllPatient = New InPatientBLL
                ' The bed code is looked up on the server by IpNo. ToString turns the first row's
                ' BD_CODE into text, and an empty string is used when no row is found.
                dtPatientDetl = bllPatient.GetPatientBedCode(paramData("IpNo"))
                If dtPatientDetl.Rows.Count > 0 Then
                    .BedCode = dtPatientDetl.Rows(0)("BD_CODE").ToString()
                Else
                    .BedCode = ""
                End If

                strFormName = paramData("FormName")
            End With
            Dim strMsg As String
            ' An empty return means success and is reported as "0". Any other text is returned
            ' unchanged as the status.
            strMsg = bllLinesAndTubesCare.SaveDrainsTubes(dtls, strFormSlno, strLcnSlno, strFormName)

            If strMsg <> "" Then
                dic.Add("STATUS", strMsg)
            Else
                dic.Add("STATUS", "0")
            End If
            Return dic

        Catch ex As Exception
            ' The exception message becomes the status. Execution then falls through to the final
            ' Return, so the caller always receives a dictionary.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Source : " & ex.Source, ex, "", "")
            dic.Add("STATUS", ex.Message)
        End Try

        Return dic
    End Function

#End Region
#Region "rptr_History_ItemDataBound "

    ''' <summary>
    ''' Adjusts each history repeater row to the node stored in hidSelectedNode. Nodes PL, AL, CVL,
    ''' ETC and NOT show the Site column, DT and UC show the Type column, and any other node leaves
    ''' both columns as the markup declares them.
    ''' </summary>
    Protected Sub rptr_History_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles rptr_History.ItemDataBound
        Try
            Dim strSelnode As String = ""
            Dim strActivity As String = ""
            strSelnode = Me.hidSelectedNode.Value
            ' Header cells (th_) and data cells (td_) have different ids, so each is toggled in
            ' its own branch. The two must change together, or the header and the cells under it
            ' fall out of line.
            If e.Item.ItemType = ListItemType.Header Then
                If strSelnode = "PL" Or strSelnode = "AL" Or strSelnode = "CVL" Or strSelnode = "ETC" Or strSelnode = "NOT" Then
                    CType(e.Item.FindControl("th_Type"), HtmlTableCell).Visible = False
                    CType(e.Item.FindControl("th_Site"), HtmlTableCell).Visible = True
                ElseIf strSelnode = "DT" Or strSelnode = "UC" Then
                    CType(e.Item.FindControl("th_Type"), HtmlTableCell).Visible = True
                    CType(e.Item.FindControl("th_Site"), HtmlTableCell).Visible = False
                End If
            End If

            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                If strSelnode = "PL" Or strSelnode = "AL" Or strSelnode = "CVL" Or strSelnode = "ETC" Or strSelnode = "NOT" Then
                    CType(e.Item.FindControl("td_Type"), HtmlTableCell).Visible = False
                    CType(e.Item.FindControl("td_Site"), HtmlTableCell).Visible = True
                ElseIf strSelnode = "DT" Or strSelnode = "UC" Then
                    CType(e.Item.FindControl("td_Type"), HtmlTableCell).Visible = True
                    CType(e.Item.FindControl("td_Site"), HtmlTableCell).Visible = False
                End If
                ' The activity is read from the rendered cell text, so this check depends on the
                ' exact labels "Insertion" and "Assisted for Insertion".
                strActivity = CType(e.Item.FindControl("tdActivity"), HtmlTableCell).InnerText.Trim
                If strActivity = "Insertion" Or strActivity = "Assisted for Insertion" Then

                    ' Only insertion rows show the removal, discontinue and monitoring buttons.
                    ' Every other row hides them and is shifted, with its serial number
                    ' right-aligned and its activity text indented 25px, so it stands apart from
                    ' the insertion rows.
                    CType(e.Item.FindControl("imgRemoval"), ImageButton).Visible = True
                    CType(e.Item.FindControl("imgDiscontinue"), ImageButton).Visible = True
                    CType(e.Item.FindControl("imgMonitoring"), ImageButton).Visible = True
                Else
                    CType(e.Item.FindControl("imgRemoval"), ImageButton).Visible = False
                    CType(e.Item.FindControl("imgDiscontinue"), ImageButton).Visible = False
                    CType(e.Item.FindControl("imgMonitoring"), ImageButton).Visible = False
                    CType(e.Item.FindControl("tdSlNo"), HtmlTableCell).Attributes.CssStyle.Add("text-Align", "right")
                    CType(e.Item.FindControl("tdActivity"), HtmlTableCell).Attributes.CssStyle.Add("padding-left", "25px")
                End If

            End If
        Catch ex As Exception
            ' A missing control makes the cast or the Visible call throw. The error is logged, the
            ' rest of that row's changes are skipped, and binding carries on with the next row.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub
#End Region

#Region "btnCancel_ServerClick"
    ''' <summary>
    ''' Cancel does four things in order. It redraws the controls for the selected node, asks the
    ''' client to run DrawDatePicker again, clears the form serial when the condition below holds,
    ''' and restores the node selection.
    ''' </summary>
    Protected Sub btnCancel_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.ServerClick
        Try
            DisplayFormControls(Me.hidSelectedNode.Value)
            RunScript("DrawDatePicker();", False)
            ' And binds tighter than Or, so the serial is cleared when hidNewMode is "Y", or when
            ' it is "N" and the activity is neither "I" nor "A". For example, "N" with "M" clears
            ' it and "N" with "I" keeps it.
            If Me.hidNewMode.Value = "N" And (ddlActivity.SelectedValue <> "I" And ddlActivity.SelectedValue <> "A") Or Me.hidNewMode.Value = "Y" Then
                Me.hidFormSlno.Value = ""
            End If
            DisplayNodeSelection()


        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub
#End Region

#Region "btnReload_ServerClick"
    ''' <summary>
    ''' Reload does nothing while hidFormSlno is empty. When it holds a serial, the form is loaded
    ''' again for the current node, the view button is enabled and the date picker is redrawn.
    ''' </summary>
    Protected Sub btnReload_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReload.ServerClick
        Try

            If Me.hidFormSlno.Value <> "" Then

                Me.LoadForms(Me.hidFormSlno.Value, Me.hidSelectedNode.Value)
                Me.ViewButton.Disabled = False
                RunScript("DrawDatePicker();", False)
            End If


        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub
#End Region

End Class
