Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    Public Class ns_linesandtubescare_aspx
        Inherits Global.NS_LinesAndTubesCare

        Private Shared isInitialized As Boolean
        Private Shared stringResourceData As Object
        Private Shared fileDependencyList As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/NS/LinesAndTubesCare.aspx"
            If Not isInitialized Then
                stringResourceData = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/NS/LinesAndTubesCare.aspx"
                dependencies(1) = "~/NS/LinesAndTubesCare.aspx.vb"
                fileDependencyList = GetWrappedFileDependencies(dependencies)
                isInitialized = True
            End If
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function BuildContentTypeMeta() As HtmlMeta
            Dim meta As New HtmlMeta()
            CType(meta, IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
            meta.Content = "text/html; charset=utf-8"
            Return meta
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildPageTitle() As HtmlTitle
            Dim pageTitle As New HtmlTitle()
            Dim parser As IParserAccessor = pageTitle
            parser.AddParsedSubObject(New LiteralControl("Lines and Tubes Care"))
            Return pageTitle
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildEmrStyleLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildPatientRecordLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRPatientRecord.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildNsStyleLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/NSStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildPaginationLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/jquery-DT-pagination.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildJQueryUiLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.min.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDateTimePickerLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/jquery.datetimepicker.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHead() As HtmlHead
            Dim head As New HtmlHead("head")
            Dim meta As HtmlMeta = BuildContentTypeMeta()
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(meta)
            parser.AddParsedSubObject(BuildPageTitle())
            parser.AddParsedSubObject(BuildEmrStyleLink())
            parser.AddParsedSubObject(BuildPatientRecordLink())
            parser.AddParsedSubObject(BuildNsStyleLink())
            parser.AddParsedSubObject(BuildPaginationLink())
            parser.AddParsedSubObject(BuildJQueryUiLink())
            parser.AddParsedSubObject(BuildDateTimePickerLink())
            head.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderHead))
            Return head
        End Function

        Private Sub RenderHead(writer As HtmlTextWriter, parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(writer)
            parameterContainer.Controls(1).RenderControl(writer)
            parameterContainer.Controls(2).RenderControl(writer)
            parameterContainer.Controls(3).RenderControl(writer)
            parameterContainer.Controls(4).RenderControl(writer)
            parameterContainer.Controls(5).RenderControl(writer)
            parameterContainer.Controls(6).RenderControl(writer)
            Me.WriteUTF8ResourceString(writer, 0, 696, True)
            parameterContainer.Controls(7).RenderControl(writer)
            Me.WriteUTF8ResourceString(writer, 696, 323, True)
            writer.Write(TV_Forms.ClientID)
            Me.WriteUTF8ResourceString(writer, 1019, 12413, True)
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_NO")))
            writer.Write("' + ""&DoCode="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            writer.Write("' + ""&IPNo="" + '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("IpNo")))
            Me.WriteUTF8ResourceString(writer, 13432, 2324, True)
            writer.Write(Session("HospitalTime"))
            writer.Write("';" & vbCrLf & "            paramData.IpNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("IpNo")))
            writer.Write("';" & vbCrLf & "            paramData._DoCode = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            writer.Write("';" & vbCrLf & "            paramData._UsCode = '")
            writer.Write(Session("UserCode"))
            writer.Write("';" & vbCrLf & "            paramData.PatNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
            writer.Write("';" & vbCrLf & "            paramData._MhCode = '")
            writer.Write(Session("HoCode"))
            Me.WriteUTF8ResourceString(writer, 15756, 6033, True)
            writer.Write(Session("HospitalTime"))
            writer.Write("';" & vbCrLf & "            paramData.IpNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("IpNo")))
            writer.Write("';" & vbCrLf & "            paramData._DoCode = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            writer.Write("';" & vbCrLf & "            paramData._UsCode = '")
            writer.Write(Session("UserCode"))
            writer.Write("';" & vbCrLf & "            paramData.PatNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
            writer.Write("';" & vbCrLf & "            paramData._MhCode = '")
            writer.Write(Session("HoCode"))
            Me.WriteUTF8ResourceString(writer, 21789, 7107, True)
            writer.Write(Session("HospitalTime"))
            writer.Write("';" & vbCrLf & "            paramData.IpNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("IpNo")))
            writer.Write("';" & vbCrLf & "            paramData._DoCode = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            writer.Write("';" & vbCrLf & "            paramData._UsCode = '")
            writer.Write(Session("UserCode"))
            writer.Write("';" & vbCrLf & "            paramData.PatNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
            writer.Write("';" & vbCrLf & "            paramData._MhCode = '")
            writer.Write(Session("HoCode"))
            Me.WriteUTF8ResourceString(writer, 28896, 5864, True)
            writer.Write(Session("HospitalTime"))
            writer.Write("';" & vbCrLf & "            paramData.IpNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("IpNo")))
            writer.Write("';" & vbCrLf & "            paramData._DoCode = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            writer.Write("';" & vbCrLf & "            paramData._UsCode = '")
            writer.Write(Session("UserCode"))
            writer.Write("';" & vbCrLf & "            paramData.PatNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
            writer.Write("';" & vbCrLf & "            paramData._MhCode = '")
            writer.Write(Session("HoCode"))
            Me.WriteUTF8ResourceString(writer, 34760, 5345, True)
            writer.Write(Session("HospitalTime"))
            writer.Write("';" & vbCrLf & "            paramData.IpNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("IpNo")))
            writer.Write("';" & vbCrLf & "            paramData._DoCode = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            writer.Write("';" & vbCrLf & "            paramData._UsCode = '")
            writer.Write(Session("UserCode"))
            writer.Write("';" & vbCrLf & "            paramData.PatNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
            writer.Write("';" & vbCrLf & "            paramData._MhCode = '")
            writer.Write(Session("HoCode"))
            Me.WriteUTF8ResourceString(writer, 40105, 6285, True)
            writer.Write(Session("HospitalTime"))
            writer.Write("';" & vbCrLf & "            paramData.IpNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("IpNo")))
            writer.Write("';" & vbCrLf & "            paramData._DoCode = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            writer.Write("';" & vbCrLf & "            paramData._UsCode = '")
            writer.Write(Session("UserCode"))
            writer.Write("';" & vbCrLf & "            paramData.PatNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
            writer.Write("';" & vbCrLf & "            paramData._MhCode = '")
            writer.Write(Session("HoCode"))
            Me.WriteUTF8ResourceString(writer, 46390, 5710, True)
            writer.Write(Session("HospitalTime"))
            writer.Write("';" & vbCrLf & "            paramData.IpNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("IpNo")))
            writer.Write("';" & vbCrLf & "            paramData._DoCode = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
            writer.Write("';" & vbCrLf & "            paramData._UsCode = '")
            writer.Write(Session("UserCode"))
            writer.Write("';" & vbCrLf & "            paramData.PatNo = '")
            writer.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
            writer.Write("';" & vbCrLf & "            paramData._MhCode = '")
            writer.Write(Session("HoCode"))
            Me.WriteUTF8ResourceString(writer, 52100, 7231, True)
            writer.Write(TV_Forms.ClientID)
            Me.WriteUTF8ResourceString(writer, 59331, 1596, True)
            writer.Write(DateTime.Now.ToString("dd/MM/yyyy"))
            Me.WriteUTF8ResourceString(writer, 60927, 3186, True)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildScriptManager1() As ScriptManager
            Dim manager As New ScriptManager()
            ScriptManager1 = manager
            manager.ID = "ScriptManager1"
            Return manager
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildLoadMessageTemplate(container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 4px"">" & vbCrLf & "                Working...Please Wait..." & vbCrLf & "            </div>" & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildDivLoadMessage() As UpdateProgress
            Dim progress As New UpdateProgress()
            divLoadMessage = progress
            progress.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildLoadMessageTemplate))
            progress.ID = "divLoadMessage"
            Return progress
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHidLoadSignficdata() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidLoadSignficdata = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidLoadSignficdata"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildPeripheralLineNode() As TreeNode
            Dim node As New TreeNode()
            node.Text = "Peripheral Line"
            node.Value = "PL"
            node.Selected = True
            Return node
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildCentralVenousLinesNode() As TreeNode
            Dim node As New TreeNode()
            node.Text = "Central Venous Lines"
            node.Value = "CVL"
            Return node
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildArterialLineNode() As TreeNode
            Dim node As New TreeNode()
            node.Text = "Arterial Line"
            node.Value = "AL"
            Return node
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildGastricTubeNode() As TreeNode
            Dim node As New TreeNode()
            node.Text = "Naso/Orogastric Tube"
            node.Value = "NOT"
            Return node
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildUrinaryCatheterNode() As TreeNode
            Dim node As New TreeNode()
            node.Text = "Urinary cathetral"
            node.Value = "UC"
            Return node
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDrainsTubesNode() As TreeNode
            Dim node As New TreeNode()
            node.Text = "Drains/ Tubes"
            node.Value = "DT"
            Return node
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildEndotrachealTubeNode() As TreeNode
            Dim node As New TreeNode()
            node.Text = "Endotracheal Tube Care"
            node.Value = "ETC"
            Return node
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildFormNodes(nodes As TreeNodeCollection)
            nodes.Add(BuildPeripheralLineNode())
            nodes.Add(BuildCentralVenousLinesNode())
            nodes.Add(BuildArterialLineNode())
            nodes.Add(BuildGastricTubeNode())
            nodes.Add(BuildUrinaryCatheterNode())
            nodes.Add(BuildDrainsTubesNode())
            nodes.Add(BuildEndotrachealTubeNode())
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildSelectedNodeStyle(nodeStyle As TreeNodeStyle)
            nodeStyle.BackColor = System.Drawing.Color.FromArgb(10, 118, 218)
            nodeStyle.ForeColor = System.Drawing.Color.White
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildTV_Forms() As TreeView
            Dim tree As New TreeView()
            TV_Forms = tree
            tree.ApplyStyleSheetSkin(Me)
            tree.ID = "TV_Forms"
            tree.ShowLines = True
            BuildFormNodes(tree.Nodes)
            BuildSelectedNodeStyle(tree.SelectedNodeStyle)
            Return tree
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildPanel1() As Panel
            Dim treePanel As New Panel()
            Panel1 = treePanel
            treePanel.TemplateControl = Me
            treePanel.ApplyStyleSheetSkin(Me)
            treePanel.ID = "Panel1"
            CType(treePanel, IAttributeAccessor).SetAttribute("Style", "border: 1px solid #DDD9D9;")
            treePanel.Wrap = False
            treePanel.Width = New Unit(100.0, UnitType.Percentage)
            treePanel.Height = New Unit(100.0, UnitType.Percentage)
            treePanel.ScrollBars = ScrollBars.Auto
            Dim parser As IParserAccessor = treePanel
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(BuildTV_Forms())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return treePanel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDdlActivity() As DropDownList
            Dim list As New DropDownList()
            ddlActivity = list
            list.ApplyStyleSheetSkin(Me)
            list.ID = "ddlActivity"
            list.AutoPostBack = True
            list.Width = New Unit(150.0, UnitType.Pixel)
            CType(list, IAttributeAccessor).SetAttribute("Style", "margin-left: 5px;")
            Return list
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDivActivity() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            DivActivity = div
            div.TemplateControl = Me
            div.ID = "DivActivity"
            CType(div, IAttributeAccessor).SetAttribute("class", "LGBorder ptVisit")
            CType(div, IAttributeAccessor).SetAttribute("style", "width: 100%; padding: 6px;" & vbCrLf & "                                box-sizing: border-box; margin-left: 2px; color: Black; display: none;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(64113, 515, True))
            parser.AddParsedSubObject(BuildDdlActivity())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                    </tr>" & vbCrLf & "                                </table>" & vbCrLf & "                            "))
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDivFormView() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            DivFormView = div
            div.TemplateControl = Me
            div.ID = "DivFormView"
            CType(div, IAttributeAccessor).SetAttribute("class", "LGBorder ptVisit")
            CType(div, IAttributeAccessor).SetAttribute("style", "width: 100%;" & vbCrLf & "                                box-sizing: border-box; overflow: auto; color: Black; padding: 6px; height: 90%;" & vbCrLf & "                                margin-left: 2px; display: none;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTxtFromDate() As HtmlInputText
            Dim input As New HtmlInputText()
            txt_fromDate = input
            input.ID = "txt_fromDate"
            CType(input, IAttributeAccessor).SetAttribute("class", "datepick")
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            CType(input, IAttributeAccessor).SetAttribute("readonly", "")
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 80px;")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTxtToDate() As HtmlInputText
            Dim input As New HtmlInputText()
            txt_toDate = input
            input.ID = "txt_toDate"
            CType(input, IAttributeAccessor).SetAttribute("class", "datepick")
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            CType(input, IAttributeAccessor).SetAttribute("readonly", "")
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 80px;")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBtnSearch() As Button
            Dim searchButton As New Button()
            btn_Search = searchButton
            searchButton.ApplyStyleSheetSkin(Me)
            searchButton.ID = "btn_Search"
            searchButton.Text = "Search [Alt+H]"
            searchButton.AccessKey = "h"
            CType(searchButton, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(searchButton, IAttributeAccessor).SetAttribute("Style", "height: 30px width:70px;")
            Return searchButton
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDivSearch() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divSearch = div
            div.ID = "divSearch"
            CType(div, IAttributeAccessor).SetAttribute("class", "LGBorder")
            CType(div, IAttributeAccessor).SetAttribute("style", "background-color: #f1f1f1;" & vbCrLf & "                                    width: 100%; padding: 5px; box-sizing: border-box; color: Black;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(64628, 466, True))
            parser.AddParsedSubObject(BuildTxtFromDate())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(65094, 355, True))
            parser.AddParsedSubObject(BuildTxtToDate())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""width: 70%;"">" & vbCrLf & "                                                "))
            parser.AddParsedSubObject(BuildBtnSearch())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                        </tr>" & vbCrLf & "                                    </table>" & vbCrLf & "                                "))
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSiteHeaderCell() As HtmlTableCell
            Dim cell As New HtmlTableCell("th")
            cell.TemplateControl = Me
            cell.ID = "th_Site"
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 18%;")
            cell.NoWrap = True
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        Site" & vbCrLf & "                                                    "))
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTypeHeaderCell() As HtmlTableCell
            Dim cell As New HtmlTableCell("th")
            cell.TemplateControl = Me
            cell.ID = "th_Type"
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 18%;")
            cell.NoWrap = True
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        Type" & vbCrLf & "                                                    "))
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildHistoryHeader(container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(65449, 1535, True))
            parser.AddParsedSubObject(BuildSiteHeaderCell())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            parser.AddParsedSubObject(BuildTypeHeaderCell())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(66984, 712, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildSlNoLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf DataBindSlNoLiteral
            Return literal
        End Function

        Public Sub DataBindSlNoLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, Convert.ToString(container.DataItem("slno"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildSlNoCell() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            cell.TemplateControl = Me
            cell.ID = "tdSlNo"
            Dim literal As DataBoundLiteralControl = BuildSlNoLiteral()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(literal)
            AddHandler cell.DataBinding, AddressOf DataBindingSlNoCell
            Return cell
        End Function

        Public Sub DataBindingSlNoCell(sender As Object, e As EventArgs)
            Dim cell As HtmlTableCell = CType(sender, HtmlTableCell)
            Dim container As RepeaterItem = CType(cell.BindingContainer, RepeaterItem)
            CType(cell, IAttributeAccessor).SetAttribute("title", Convert.ToString(container.DataItem("slno"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildFormSlnoLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                            <td style=""display: none;"">" & vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            </td>" & vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf DataBindFormSlnoLiteral
            Return literal
        End Function

        Public Sub DataBindFormSlnoLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, Convert.ToString(container.DataItem("FormSlno"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildLcnSlnoLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf DataBindLcnSlnoLiteral
            Return literal
        End Function

        Public Sub DataBindLcnSlnoLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, Convert.ToString(container.DataItem("LCN_SLNO"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildLcnSlnoCell() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            cell.TemplateControl = Me
            CType(cell, IAttributeAccessor).SetAttribute("style", "display: none;")
            cell.ID = "tdLcnSlno"
            Dim literal As DataBoundLiteralControl = BuildLcnSlnoLiteral()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(literal)
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildActivityLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf DataBindActivityLiteral
            Return literal
        End Function

        Public Sub DataBindActivityLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, Convert.ToString(container.DataItem("Activity"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildActivityCell() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            cell.TemplateControl = Me
            cell.ID = "tdActivity"
            CType(cell, IAttributeAccessor).SetAttribute("style", "text-overflow: ellipsis;")
            cell.NoWrap = True
            Dim literal As DataBoundLiteralControl = BuildActivityLiteral()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(literal)
            AddHandler cell.DataBinding, AddressOf DataBindingActivityCell
            Return cell
        End Function

        Public Sub DataBindingActivityCell(sender As Object, e As EventArgs)
            Dim cell As HtmlTableCell = CType(sender, HtmlTableCell)
            Dim container As RepeaterItem = CType(cell.BindingContainer, RepeaterItem)
            CType(cell, IAttributeAccessor).SetAttribute("title", Convert.ToString(container.DataItem("Activity"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildActivityDateLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(3, 2)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                            <td style=""text-overflow: ellipsis;"" title='")
            literal.SetStaticString(1, "'" & vbCrLf & "                                                nowrap>" & vbCrLf & "                                                ")
            literal.SetStaticString(2, vbCrLf & "                                            </td>" & vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf DataBindActivityDateLiteral
            Return literal
        End Function

        Public Sub DataBindActivityDateLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, Convert.ToString(container.DataItem("ActivityDate"), CultureInfo.CurrentCulture))
            literal.SetDataBoundString(1, Convert.ToString(container.DataItem("ActivityDate"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildSiteLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf DataBindSiteLiteral
            Return literal
        End Function

        Public Sub DataBindSiteLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, Convert.ToString(container.DataItem("Site"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildSiteCell() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            cell.TemplateControl = Me
            cell.ID = "td_Site"
            CType(cell, IAttributeAccessor).SetAttribute("style", "text-overflow: ellipsis;")
            cell.NoWrap = True
            Dim literal As DataBoundLiteralControl = BuildSiteLiteral()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(literal)
            AddHandler cell.DataBinding, AddressOf DataBindingSiteCell
            Return cell
        End Function

        Public Sub DataBindingSiteCell(sender As Object, e As EventArgs)
            Dim cell As HtmlTableCell = CType(sender, HtmlTableCell)
            Dim container As RepeaterItem = CType(cell.BindingContainer, RepeaterItem)
            CType(cell, IAttributeAccessor).SetAttribute("title", Convert.ToString(container.DataItem("Site"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildTypeLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf DataBindTypeLiteral
            Return literal
        End Function

        Public Sub DataBindTypeLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, Convert.ToString(container.DataItem("Type"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildTypeCell() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            cell.TemplateControl = Me
            cell.ID = "td_Type"
            CType(cell, IAttributeAccessor).SetAttribute("style", "text-overflow: ellipsis;")
            cell.NoWrap = True
            Dim literal As DataBoundLiteralControl = BuildTypeLiteral()
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(literal)
            AddHandler cell.DataBinding, AddressOf DataBindingTypeCell
            Return cell
        End Function

        Public Sub DataBindingTypeCell(sender As Object, e As EventArgs)
            Dim cell As HtmlTableCell = CType(sender, HtmlTableCell)
            Dim container As RepeaterItem = CType(cell.BindingContainer, RepeaterItem)
            CType(cell, IAttributeAccessor).SetAttribute("title", Convert.ToString(container.DataItem("Type"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildUserNameLiteral() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(3, 2)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                            <td style=""text-overflow: ellipsis;"" title='")
            literal.SetStaticString(1, "'" & vbCrLf & "                                                nowrap>" & vbCrLf & "                                                ")
            literal.SetStaticString(2, vbCrLf & "                                            </td>" & vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf DataBindUserNameLiteral
            Return literal
        End Function

        Public Sub DataBindUserNameLiteral(sender As Object, e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, Convert.ToString(container.DataItem("usc_name"), CultureInfo.CurrentCulture))
            literal.SetDataBoundString(1, Convert.ToString(container.DataItem("usc_name"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildMonitoringButton() As ImageButton
            Dim imageButton As New ImageButton()
            imageButton.ApplyStyleSheetSkin(Me)
            imageButton.ImageUrl = "../Img/view.png"
            CType(imageButton, IAttributeAccessor).SetAttribute("Style", "padding: 0px")
            imageButton.CommandName = "MonitoringRow"
            imageButton.CssClass = "NewButton"
            imageButton.ID = "imgMonitoring"
            imageButton.ToolTip = "Monitoring"
            AddHandler imageButton.DataBinding, AddressOf DataBindingMonitoringButton
            Return imageButton
        End Function

        Public Sub DataBindingMonitoringButton(sender As Object, e As EventArgs)
            Dim imageButton As ImageButton = CType(sender, ImageButton)
            Dim container As RepeaterItem = CType(imageButton.BindingContainer, RepeaterItem)
            imageButton.CommandArgument = Convert.ToString(container.DataItem("FormSlno"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildDiscontinueButton() As ImageButton
            Dim imageButton As New ImageButton()
            imageButton.ApplyStyleSheetSkin(Me)
            imageButton.ImageUrl = "../Img/Stop_Hand_Octagon.png"
            CType(imageButton, IAttributeAccessor).SetAttribute("Style", "padding: 2px")
            imageButton.CommandName = "DiscontinueRow"
            imageButton.CssClass = "NewButton"
            imageButton.ID = "imgDiscontinue"
            imageButton.ToolTip = "Discontinued"
            AddHandler imageButton.DataBinding, AddressOf DataBindingDiscontinueButton
            Return imageButton
        End Function

        Public Sub DataBindingDiscontinueButton(sender As Object, e As EventArgs)
            Dim imageButton As ImageButton = CType(sender, ImageButton)
            Dim container As RepeaterItem = CType(imageButton.BindingContainer, RepeaterItem)
            imageButton.CommandArgument = Convert.ToString(container.DataItem("FormSlno"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildRemovalButton() As ImageButton
            Dim imageButton As New ImageButton()
            imageButton.ApplyStyleSheetSkin(Me)
            imageButton.ImageUrl = "../Img/cross_close.png"
            CType(imageButton, IAttributeAccessor).SetAttribute("Style", "padding: 2px")
            imageButton.CommandName = "RemoveRow"
            imageButton.CssClass = "NewButton"
            imageButton.ID = "imgRemoval"
            imageButton.ToolTip = "Removal"
            AddHandler imageButton.DataBinding, AddressOf DataBindingRemovalButton
            Return imageButton
        End Function

        Public Sub DataBindingRemovalButton(sender As Object, e As EventArgs)
            Dim imageButton As ImageButton = CType(sender, ImageButton)
            Dim container As RepeaterItem = CType(imageButton.BindingContainer, RepeaterItem)
            imageButton.CommandArgument = Convert.ToString(container.DataItem("FormSlno"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildNewActivityCell() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            cell.TemplateControl = Me
            CType(cell, IAttributeAccessor).SetAttribute("style", "text-align: center")
            cell.ID = "tdNewActivity"
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            parser.AddParsedSubObject(BuildMonitoringButton())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            parser.AddParsedSubObject(BuildDiscontinueButton())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            parser.AddParsedSubObject(BuildRemovalButton())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildEditButton() As ImageButton
            Dim imageButton As New ImageButton()
            imageButton.TemplateControl = Me
            imageButton.ApplyStyleSheetSkin(Me)
            imageButton.ImageUrl = "../Img/Edit.png"
            CType(imageButton, IAttributeAccessor).SetAttribute("Style", "padding: 2px")
            imageButton.CommandName = "EditRow"
            imageButton.CssClass = "NewButton"
            imageButton.ID = "HistoryimgEdit"
            imageButton.ToolTip = "Edit Item"
            AddHandler imageButton.DataBinding, AddressOf DataBindingEditButton
            Return imageButton
        End Function

        Public Sub DataBindingEditButton(sender As Object, e As EventArgs)
            Dim imageButton As ImageButton = CType(sender, ImageButton)
            Dim container As RepeaterItem = CType(imageButton.BindingContainer, RepeaterItem)
            imageButton.CommandArgument = Convert.ToString(container.DataItem("FormSlno"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildHistoryItem(container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        <tr>" & vbCrLf & "                                            "))
            parser.AddParsedSubObject(BuildSlNoCell())
            parser.AddParsedSubObject(BuildFormSlnoLiteral())
            parser.AddParsedSubObject(BuildLcnSlnoCell())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(BuildActivityCell())
            parser.AddParsedSubObject(BuildActivityDateLiteral())
            parser.AddParsedSubObject(BuildSiteCell())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(BuildTypeCell())
            parser.AddParsedSubObject(BuildUserNameLiteral())
            parser.AddParsedSubObject(BuildNewActivityCell())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            <td style=""text-align: center"">" & vbCrLf & "                                                "))
            parser.AddParsedSubObject(BuildEditButton())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                        </tr>" & vbCrLf & "                                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub BuildHistoryFooter(container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </table>" & vbCrLf & "                                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildRptr_History() As Repeater
            Dim historyRepeater As New Repeater()
            rptr_History = historyRepeater
            historyRepeater.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildHistoryHeader))
            historyRepeater.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildHistoryItem))
            historyRepeater.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildHistoryFooter))
            historyRepeater.ID = "rptr_History"
            Return historyRepeater
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDivPrevious() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            DivPrevious = div
            div.TemplateControl = Me
            div.ID = "DivPrevious"
            CType(div, IAttributeAccessor).SetAttribute("class", "LGBorder ptVisit")
            CType(div, IAttributeAccessor).SetAttribute("style", "width: 100%;" & vbCrLf & "                                box-sizing: border-box; overflow: auto; color: Black; padding: 6px; height: 100%;" & vbCrLf & "                                margin-left: 2px;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(BuildDivSearch())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(BuildRptr_History())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildViewButton() As HtmlInputButton
            Dim inputButton As New HtmlInputButton()
            ViewButton = inputButton
            inputButton.TemplateControl = Me
            CType(inputButton, IAttributeAccessor).SetAttribute("type", "button")
            inputButton.ID = "ViewButton"
            inputButton.Value = "View Previous"
            CType(inputButton, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(inputButton, IAttributeAccessor).SetAttribute("onclick", "DisplayPreviousEntryView()")
            CType(inputButton, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 100px; float: left;")
            Return inputButton
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBtnSave() As HtmlInputButton
            Dim inputButton As New HtmlInputButton()
            btnSave = inputButton
            inputButton.TemplateControl = Me
            inputButton.ID = "btnSave"
            CType(inputButton, IAttributeAccessor).SetAttribute("type", "button")
            CType(inputButton, IAttributeAccessor).SetAttribute("class", "NewButton")
            inputButton.Value = "Save [Alt+S]"
            CType(inputButton, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 100px;")
            CType(inputButton, IAttributeAccessor).SetAttribute("accesskey", "S")
            CType(inputButton, IAttributeAccessor).SetAttribute("onclick", "return btnSave_onclick()")
            Return inputButton
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBtnCancel() As HtmlInputButton
            Dim inputButton As New HtmlInputButton()
            btnCancel = inputButton
            inputButton.TemplateControl = Me
            inputButton.ID = "btnCancel"
            CType(inputButton, IAttributeAccessor).SetAttribute("type", "button")
            CType(inputButton, IAttributeAccessor).SetAttribute("class", "NewButton")
            inputButton.Value = "Clear [Alt+C] "
            CType(inputButton, IAttributeAccessor).SetAttribute("style", "height: 30px;" & vbCrLf & "                    width: 100px;")
            CType(inputButton, IAttributeAccessor).SetAttribute("accesskey", "C")
            Return inputButton
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBtnPreview() As HtmlInputButton
            Dim inputButton As New HtmlInputButton()
            btnPreview = inputButton
            inputButton.TemplateControl = Me
            inputButton.ID = "btnPreview"
            CType(inputButton, IAttributeAccessor).SetAttribute("type", "button")
            CType(inputButton, IAttributeAccessor).SetAttribute("class", "NewButton")
            inputButton.Value = "Preview [Alt+P]"
            CType(inputButton, IAttributeAccessor).SetAttribute("style", "height: 30px;" & vbCrLf & "                    width: 100px;")
            CType(inputButton, IAttributeAccessor).SetAttribute("accesskey", "P")
            Return inputButton
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBtnLoad() As HtmlInputButton
            Dim inputButton As New HtmlInputButton()
            btnLoad = inputButton
            inputButton.TemplateControl = Me
            CType(inputButton, IAttributeAccessor).SetAttribute("type", "button")
            inputButton.ID = "btnLoad"
            CType(inputButton, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return inputButton
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBtNew() As HtmlInputButton
            Dim inputButton As New HtmlInputButton()
            btNew = inputButton
            inputButton.TemplateControl = Me
            CType(inputButton, IAttributeAccessor).SetAttribute("type", "button")
            inputButton.ID = "btNew"
            CType(inputButton, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return inputButton
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildBtnReload() As HtmlInputButton
            Dim inputButton As New HtmlInputButton()
            btnReload = inputButton
            inputButton.TemplateControl = Me
            CType(inputButton, IAttributeAccessor).SetAttribute("type", "button")
            inputButton.ID = "btnReload"
            CType(inputButton, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return inputButton
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHidLcnSlno() As HiddenField
            Dim hidden As New HiddenField()
            hidLcnSlno = hidden
            hidden.TemplateControl = Me
            hidden.ID = "hidLcnSlno"
            hidden.Value = ""
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHidFormSlno() As HiddenField
            Dim hidden As New HiddenField()
            hidFormSlno = hidden
            hidden.TemplateControl = Me
            hidden.ID = "hidFormSlno"
            hidden.Value = ""
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHidInsertSlno() As HiddenField
            Dim hidden As New HiddenField()
            hidInsertSlno = hidden
            hidden.TemplateControl = Me
            hidden.ID = "hidInsertSlno"
            hidden.Value = ""
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHidNewMode() As HiddenField
            Dim hidden As New HiddenField()
            hidNewMode = hidden
            hidden.TemplateControl = Me
            hidden.ID = "hidNewMode"
            hidden.Value = "N"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHidSelectedNode() As HiddenField
            Dim hidden As New HiddenField()
            hidSelectedNode = hidden
            hidden.TemplateControl = Me
            hidden.ID = "hidSelectedNode"
            hidden.Value = ""
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildHidSelectedText() As HiddenField
            Dim hidden As New HiddenField()
            hidSelectedText = hidden
            hidden.TemplateControl = Me
            hidden.ID = "hidSelectedText"
            hidden.Value = ""
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildContentTemplate(container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(67696, 781, True))
            parser.AddParsedSubObject(BuildHidLoadSignficdata())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(68477, 513, True))
            parser.AddParsedSubObject(BuildPanel1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                        <td style=""width: 80%; height: 500px; vertical-align: top;"">" & vbCrLf & "                            "))
            parser.AddParsedSubObject(BuildDivActivity())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            parser.AddParsedSubObject(BuildDivFormView())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            parser.AddParsedSubObject(BuildDivPrevious())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(68990, 369, True))
            parser.AddParsedSubObject(BuildViewButton())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <input id=""btnNew"" type=""button"" class=""NewButton"" value=""New [Alt+N]"" style=""height: 30px;" & vbCrLf & "                    width: 100px;"" accesskey=""n"" />" & vbCrLf & "                "))
            parser.AddParsedSubObject(BuildBtnSave())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(BuildBtnCancel())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(BuildBtnPreview())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(BuildBtnLoad())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(BuildBtNew())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(BuildBtnReload())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(BuildHidLcnSlno())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(BuildHidFormSlno())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(BuildHidInsertSlno())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(BuildHidNewMode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(BuildHidSelectedNode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(BuildHidSelectedText())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            </div>" & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildUpdatePanel1() As UpdatePanel
            Dim panel As New UpdatePanel()
            UpdatePanel1 = panel
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildContentTemplate))
            panel.ID = "UpdatePanel1"
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildLinesAndTubesCareForm() As HtmlForm
            Dim form As New HtmlForm()
            LinesAndTubesCare = form
            form.ID = "LinesAndTubesCare"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""divErrorMessage"" style="""">" & vbCrLf & "    </div>" & vbCrLf & "    "))
            parser.AddParsedSubObject(BuildScriptManager1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(BuildDivLoadMessage())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(BuildUpdatePanel1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(page As ns_linesandtubescare_aspx)
            InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(BuildHead())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(BuildLinesAndTubesCareForm())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(stringResourceData, 0)
            BuildControlTree(Me)
            AddWrappedFileDependencies(fileDependencyList)
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1983152441
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
