' Handles the history list and the entry forms of a lines-and-tubes care page. A click in the
' history repeater fills the activity list, then either reloads a saved entry through LoadForms
' or, for remove, discontinue and monitoring, checks the history count and draws an empty form
' through DisplayFormControls. Both dispatchers switch on the same type code held in
' hidSelectedNode, and hidden fields carry the chosen serial numbers between postbacks. Page_Load
' and Page_PreRender keep the three panels' style collections in step with their style attributes,
' so that the show and hide steps in the command handler reach the browser.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Services
Imports System.Web.Script.Services
Partial Class NS_LinesAndTubesCare
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Runs for each command button in a history row. CommandArgument is the row's serial number,
    ''' and the tdLcnSlno cell of the same row holds the line serial used for the repeat check.
    ''' </summary>
    Protected Sub rptr_History_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.RepeaterCommandEventArgs) Handles rptr_History.ItemCommand
        ' One business object serves every branch; only the three status-change branches call it
        ' here.
        Dim objBLL As New Cylaza.Sysatro.CAS.Domain.LinesAndTubesCareBLL()
        Try
            ' A command name that matches no case goes straight to the shared steps after End
            ' Select.
            Select Case e.CommandName
                Case "EditRow"
                    FillActivity(Me.hidSelectedText.Value, Me.hidSelectedNode.Value)
                    ' FillActivity runs first, so the activity list is filled before the check
                    ' below reads its selected value.
                    LoadForms(CType(e.CommandArgument, String), Me.hidSelectedNode.Value)
                    If (Me.ddlActivity.SelectedValue = "I" Or Me.ddlActivity.SelectedValue = "A") Then
                        hidInsertSlno.Value = CType(e.CommandArgument, String)
                        Me.ddlActivity.Enabled = True
                    Else
                        Me.ddlActivity.Enabled = False
                    End If
                Case "RemoveRow"
                    FillActivity(Me.hidSelectedText.Value, Me.hidSelectedNode.Value)
                    ' Replaces the first activity that FillActivity selected; if the list holds no
                    ' R item, the setter throws and the catch logs it.
                    Me.ddlActivity.SelectedValue = "R"
                    Me.hidLcnSlno.Value = CType(e.Item.FindControl("tdLcnSlno"), HtmlTableCell).InnerText.Trim()
                    ' Clearing the form serial keeps the serial of an entry loaded earlier from
                    ' carrying into this one.
                    Me.hidFormSlno.Value = ""
                    DisplayNodeSelection()
                    Dim HistoryCount As Integer = 0
                    ' The activity was just set to R, so this test depends only on whether the
                    ' line serial is non-empty; an empty cell skips the lookup and the form is
                    ' drawn.
                    If Me.ddlActivity.SelectedValue = "R" And Me.hidLcnSlno.Value <> "" Then
                        ' Counts earlier entries for this type code, Pt_No, IpNo and DoCode, line
                        ' serial and activity, with flag Y. For example, a count of 1 means the
                        ' line already has a removal, so the warning shows.
                        HistoryCount = objBLL.GetHistoryCount(Me.hidSelectedNode.Value, Request("Pt_No"), Request("IpNo"), Request("DoCode"), "Y", Me.hidLcnSlno.Value, Me.ddlActivity.SelectedValue)
                        If (HistoryCount > 0) Then
                            _genFun.RunScript(Me, "ShowError('Warning','Already Removed');", True)
                            ' Exit Sub leaves before the shared steps at the end, so the mode
                            ' flag, buttons and date picker are left as they were after the
                            ' warning.
                            Exit Sub
                        End If
                    End If
                    ' Draws the empty form for the type code, then stores the row's serial as the
                    ' insert serial.
                    DisplayFormControls(Me.hidSelectedNode.Value)
                    Me.hidInsertSlno.Value = CType(e.CommandArgument, String)
                    ' Removing display shows the form and activity panels, and the previous panel
                    ' is hidden; Page_PreRender copies these changes into the rendered style
                    ' attribute.
                    DivFormView.Attributes.CssStyle.Remove("display")
                    DivActivity.Attributes.CssStyle.Remove("display")
                    DivPrevious.Attributes.CssStyle.Add("display", "none")
                    ' The command fixes the activity, so the list is locked.
                    Me.ddlActivity.Enabled = False
                ' Same steps as RemoveRow, but with activity D, and the check looks for an earlier
                ' discontinuation of this line.
                Case "DiscontinueRow"
                    FillActivity(Me.hidSelectedText.Value, Me.hidSelectedNode.Value)
                    Me.ddlActivity.SelectedValue = "D"
                    Me.hidLcnSlno.Value = CType(e.Item.FindControl("tdLcnSlno"), HtmlTableCell).InnerText.Trim()
                    Me.hidFormSlno.Value = ""
                    DisplayNodeSelection()
                    Dim HistoryCount As Integer = 0
                    If Me.ddlActivity.SelectedValue = "D" And Me.hidLcnSlno.Value <> "" Then
                        HistoryCount = objBLL.GetHistoryCount(Me.hidSelectedNode.Value, Request("Pt_No"), Request("IpNo"), Request("DoCode"), "Y", Me.hidLcnSlno.Value, Me.ddlActivity.SelectedValue)
                        If (HistoryCount > 0) Then
                            _genFun.RunScript(Me, "ShowError('Warning','Already Discontinued');", True)
                            Exit Sub
                        End If
                    End If
                    DisplayFormControls(Me.hidSelectedNode.Value)
                    Me.hidInsertSlno.Value = CType(e.CommandArgument, String)
                    DivFormView.Attributes.CssStyle.Remove("display")
                    DivActivity.Attributes.CssStyle.Remove("display")
                    DivPrevious.Attributes.CssStyle.Add("display", "none")
                    Me.ddlActivity.Enabled = False
                ' Same steps again with activity M. The warning text names discontinued and
                ' removed entries, while the count is requested with activity M.
                Case "MonitoringRow"
                    FillActivity(Me.hidSelectedText.Value, Me.hidSelectedNode.Value)
                    Me.ddlActivity.SelectedValue = "M"
                    Me.hidLcnSlno.Value = CType(e.Item.FindControl("tdLcnSlno"), HtmlTableCell).InnerText.Trim()
                    Me.hidFormSlno.Value = ""
                    DisplayNodeSelection()
                    Dim HistoryCount As Integer = 0
                    If Me.ddlActivity.SelectedValue = "M" And Me.hidLcnSlno.Value <> "" Then
                        HistoryCount = objBLL.GetHistoryCount(Me.hidSelectedNode.Value, Request("Pt_No"), Request("IpNo"), Request("DoCode"), "Y", Me.hidLcnSlno.Value, Me.ddlActivity.SelectedValue)
                        If (HistoryCount > 0) Then
                            _genFun.RunScript(Me, "ShowError('Warning','Monitoring not possible. Already Discontinued/ Removed');", True)

                            Exit Sub
                        End If
                    End If
                    DisplayFormControls(Me.hidSelectedNode.Value)
                    Me.hidInsertSlno.Value = CType(e.CommandArgument, String)
                    DivFormView.Attributes.CssStyle.Remove("display")
                    DivActivity.Attributes.CssStyle.Remove("display")
                    DivPrevious.Attributes.CssStyle.Add("display", "none")
                    Me.ddlActivity.Enabled = False
            End Select
            ' Reached after every branch that does not exit early, including an unmatched command
            ' name: mode N, View and Save enabled, Preview hidden.
            Me.hidNewMode.Value = "N"
            ViewButton.Disabled = False
            btnSave.Disabled = False
            btnPreview.Visible = False
            ' Registers the date picker script after each command so it runs on the page rendered
            ' for this postback.
            RunScript("DrawDatePicker();", False)

        Catch ex As Exception
            ' The error is logged with method name, message, URL and source and then swallowed, so
            ' the page still renders with whatever steps finished before it.
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads a saved entry of the given type code by its serial number. An unmatched code loads
    ''' nothing, but the node selection is still redrawn.
    ''' </summary>
    Public Sub LoadForms(SerialNo As String, FormName As String)
        Try
            If FormName = "PL" Then
                LoadPeripheralLines(SerialNo)
            ElseIf FormName = "CVL" Then
                LoadCentralVenousLines(SerialNo)
            ElseIf FormName = "AL" Then
                LoadArterialLine(SerialNo)
            ElseIf FormName = "NOT" Then
                LoadNasoOrogastricTube(SerialNo)
            ElseIf FormName = "UC" Then
                LoadUrinaryCathetral(SerialNo)
            ElseIf FormName = "DT" Then
                LoadDrainsTubes(SerialNo)
            ElseIf FormName = "ETC" Then
                LoadEndotrachealTubeCare(SerialNo)
            End If
            ' This step is skipped when a loader throws, because control passes to the catch.
            DisplayNodeSelection()
        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Draws the empty form of the given type code for the selected activity, as LoadForms loads a
    ''' saved one. An unmatched code draws nothing.
    ''' </summary>
    Public Sub DisplayFormControls(FormName As String)
        Try
            If FormName = "PL" Then
                Create_PeripheralLine()
            ElseIf FormName = "CVL" Then
                Create_CentralVenousLine()
            ElseIf FormName = "AL" Then
                Create_ArterialLine()
            ElseIf FormName = "NOT" Then
                Create_NasoOrogastricTube()
            ElseIf FormName = "UC" Then
                Create_UrinaryCathetral()
            ElseIf FormName = "DT" Then
                Create_DrainsTubes()
            ElseIf FormName = "ETC" Then
                Create_EndotrachealTubeCare()
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the activity list with the activities of the selected type code; the first one is
    ''' selected.
    ''' </summary>
    Public Sub FillActivity(FormText As String, FormName As String)
        Dim objBLL As New Cylaza.Sysatro.CAS.Domain.LinesAndTubesCareBLL()
        Try
            ' DataBind replaces the list's items with the activities returned for the type code;
            ' FormText plays no part in the list.
            Me.ddlActivity.DataSource = objBLL.GetActivityList(FormName)
            Me.ddlActivity.DataTextField = "ActivityName"
            Me.ddlActivity.DataValueField = "ActivityCode"
            Me.ddlActivity.DataBind()
        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Lists the previous entries of the selected type code for the patient between the search
    ''' dates (today when a date is missing).
    ''' </summary>
    Public Sub LoadHistory()
        Dim objBLL As New Cylaza.Sysatro.CAS.Domain.LinesAndTubesCareBLL()
        Dim objGen As New GenFunction
        Dim FromDate As DateTime = DateTime.Today, ToDate As DateTime = DateTime.Today
        Try
            ' Both search dates are parsed as dd/MM/yyyy into the variables that start as today.
            objGen.ConvertToDate(Me.txt_fromDate.Value.Trim(), FromDate, "dd/MM/yyyy")
            objGen.ConvertToDate(Me.txt_toDate.Value.Trim(), ToDate, "dd/MM/yyyy")
            ' The rows bound here carry the buttons whose clicks reach rptr_History_ItemCommand.
            Me.rptr_History.DataSource = objBLL.GetHistory(Me.hidSelectedNode.Value, Request("Pt_No"), Request("IpNo"), FromDate, ToDate)
            Me.rptr_History.DataBind()
        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception Name: " & ex.Message & " Exception Path : " & Request.RawUrl & " Exception Source : " & ex.Source, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Mono's CssStyleCollection keeps the style it was made with, the markup's, when view state
    ''' loads, and its Remove changes the collection but not the style attribute. The panels'
    ''' collections are set from the loaded style here and written back before rendering, so that
    ''' their Remove("display") calls show them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The array names the panels that the command handler shows or hides; a panel added to
        ' that handling must be added here and in Page_PreRender as well.
        For Each panel As HtmlGenericControl In {DivActivity, DivFormView, DivPrevious}
            panel.Attributes.CssStyle.Value = panel.Attributes("style")
        Next
    End Sub

    Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        For Each panel As HtmlGenericControl In {DivActivity, DivFormView, DivPrevious}
            ' PreRender follows every event handler, so changes made in rptr_History_ItemCommand
            ' are already in the collection and become the rendered style attribute.
            panel.Attributes("style") = panel.Attributes.CssStyle.Value
        Next
    End Sub

End Class
