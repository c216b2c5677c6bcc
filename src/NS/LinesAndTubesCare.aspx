<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="LinesAndTubesCare.aspx.vb" Inherits="NS_LinesAndTubesCare" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
    <title>Lines and Tubes Care</title>
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../css/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../css/NSStyle.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/jquery-DT-pagination.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.min.css" rel="stylesheet"
        type="text/css" />

<script type="text/javascript" src="../Script/jsFormBuilder/Aroflo.js"></script>
<script type="text/javascript" src="../Script/jsFormBuilder/Framework.js"></script>
<script type="text/javascript" src="../Script/jsFormBuilder/Drag.js" ></script>
<script type="text/javascript" src="../Script/jsFormBuilder/Dragsort.js" ></script>
<script type="text/javascript" src="../Script/jsFormBuilder/SolidBase.js"></script>
    <link href="../CSS/jquery.datetimepicker.css" rel="stylesheet" type="text/css" />
        <script src="../Script/Jquery/jquery-1.10.2.js" type="text/javascript"></script>
        <script src="../Script/Jquery/jquery.autocomplete.min.js" type="text/javascript"></script>
        <script src="../Script/Jquery/jquery-ui-1.8.18.custom.min.js" type="text/javascript"></script>
        <script src="../Script/Jquery/Dropdown/chosen.jquery.js" type="text/javascript"></script>

        <script src="../Script/Jquery/jquery.zclip.min.js" type="text/javascript"></script>
        <script src="../Script/Jquery/jquery-DT-pagination.js" type="text/javascript"></script>
        <script src="../Script/Jquery/jquery.stickytableheaders.min.js" type="text/javascript"></script>
        <script src="../JS/DateTimePicker.js?v=5" type="text/javascript"></script>

        <script src="../JS/jquery.json-2.4.js" type="text/javascript"></script>
        <script src="../Script/EMRCommon.js" type="text/javascript"></script>
        <script src="../Script/Common/Extensions.js?v=1" type="text/javascript"></script>
    <script src="../Script/NS/NS.js" type="text/javascript"></script>

    <script type="text/javascript">

        var TV_Forms;
        var prevNode;
        var PrevSelNode = "";
        var btnSaveClickEvent;
        var SelectedNodeID;

        var paramData = {
            'PatNo': '',
            'IpNo': '',
            '_DoCode': '',
            '_UsCode': '',
            '_MhCode': '',
            'LcnSlno': '',
            'ActivityCode': '',
            'Site': '',
            'UsCode': '',
            'IsStopped': '',
            'Remarks': '',
            'DtCode': '',
            'SectionSlno': '',
            'FormSlno': '',
            'FieldName': '',
            'FieldValue': '',
            'RowNo': '',
            'FieldSlno': '',
            'FieldData': '',
            'ListItemSlno': '',
            'ListItemData': '',
            'FieldType': '',
            'SectionName': '',
            'FromDate': '',
            'ToDate': '',
            'Type': ''
        };



        $(function () {

            TV_Forms = $('#<%= TV_Forms.ClientID %>');
            $('#divErrorMessage').hide();
            $('#DivActivity').fadeOut(200);
            $('#DivFormView').fadeOut(200);
            $('#DivPrevious').fadeOut(200);
            $('#btnSave').hide();
            $('#btnCancel').hide();
            $('#btnPreview').hide();
            $('#ViewButton').hide();


            $('#btnSave').prop('disabled', true);
            $('#btnCancel').prop('disabled', true);
            $('#btnPreview').prop('disabled', true);
            $('#ViewButton').prop('disabled', true);

            $('#txt_fromDate').val('<%=System.DateTime.Now.ToString("dd/MM/yyyy")%>');
            $('#txt_toDate').val('<%=System.DateTime.Now.ToString("dd/MM/yyyy")%>');


            $('#ddlActivity').chosen();

            paramData.FromDate = ConvertDateFormat('<%=System.DateTime.Now.ToString("dd/MM/yyyy")%>');
            paramData.ToDate = ConvertDateFormat('<%=System.DateTime.Now.ToString("dd/MM/yyyy")%>');

            Func_Ins_GetTreeView();

        });

        function findMaxMinDate() {

            DateMax_in_webControl('txt_fromDate');

            var varMinFromDate = $("#txt_fromDate").datetimepicker('getDate');
            var varMinFromDate1 = varMinFromDate.getFullYear() + '-' + ('0' + (varMinFromDate.getMonth() + 1)).slice(-2) + '-' + ('0' + varMinFromDate.getDate()).slice(-2);
            DateMIN_in_webControl_ASSIGNED_fromdate('txt_toDate', varMinFromDate1);

        }

        function PreviousClick() {

            Func_Ins_GetHistory();

            $('#DivPrevious').fadeIn(200);
            $('#ViewButton').show();
            $('#ViewButton').prop('disabled', false);
            $('#btnPreview').show();
            $('#btnPreview').prop('disabled', false);
            $('#btnSave').hide();
            $('#btnCancel').hide();

            $('#DivActivity').fadeOut(200);
            $('#DivFormView').fadeOut(200);
            $('#btnLoad').trigger('click');
        }

        function DisplayPreviousEntryView() {

            $('#DivActivity').fadeIn(200);
            $('#ViewButton').hide();
            $('#ViewButton').prop('disabled', true);
            $('#btnPreview').hide();
            $('#btnPreview').prop('disabled', true);
            $('#btnSave').show();
            $('#btnSave').prop('disabled', false);
            $('#btnCancel').show();
            $('#btnCancel').prop('disabled', false);

            $('#DivPrevious').fadeOut(200);
            $('#btnReload').trigger('click');
        }

        function Deleteclick() {

        }

        function getAge(varDOB) {

            var ageMsg = '';

            var varThisDate = CurrentDateUK();
            var ageMsg = getPatAge(varDOB, varThisDate);

            
            ageMsg = ageMsg.replace('Years:', 'Yrs');
            ageMsg = ageMsg.replace('Year:', 'Yr');
            ageMsg = ageMsg.replace('Months:', 'Mths');
            ageMsg = ageMsg.replace('Month:', 'Mth');
            ageMsg = ageMsg.replace('Days:', 'Days');
            ageMsg = ageMsg.replace('Day:', 'Day');

            return ageMsg;
        }
  

    </script>

</head>
<body>
    <form id="LinesAndTubesCare" runat="server">
    <div id="divErrorMessage" style="">
    </div>
    <asp:ScriptManager ID="ScriptManager1" runat="server">
    </asp:ScriptManager>
    <asp:UpdateProgress ID="divLoadMessage" runat="server">
        <ProgressTemplate>
            <div class="divLoadStatus" style="top: 4px">
                Working...Please Wait...
            </div>
        </ProgressTemplate>
    </asp:UpdateProgress>
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate>
            <div style="width: 100%; font-family: Cambria;padding-top:5px; box-sizing: border-box; color: #0A76DA; font-weight: bold; vertical-align: top;">
                <input type="hidden" runat="server" id="hidLoadSignficdata" />
                  <table  style="width:100%">
                    <tr>
                        <td style="width: 20%; height: 500px; vertical-align: top; padding: 3px;">
                            <asp:Panel ID="Panel1" runat="server" Style="border: 1px solid #DDD9D9;" Wrap="false" Width="100%" Height="100%"
                                ScrollBars="Auto">
                                <asp:TreeView ID="TV_Forms" runat="server" ShowLines="true">
                                    <Nodes>
                                        <asp:TreeNode Text="Peripheral Line" Value="PL" Selected="true"></asp:TreeNode>
                                        <asp:TreeNode Text="Central Venous Lines" Value="CVL"></asp:TreeNode>
                                        <asp:TreeNode Text="Arterial Line" Value="AL"></asp:TreeNode>
                                        <asp:TreeNode Text="Naso/Orogastric Tube" Value="NOT"></asp:TreeNode>
                                        <asp:TreeNode Text="Urinary cathetral" Value="UC"></asp:TreeNode>
                                        <asp:TreeNode Text="Drains/ Tubes" Value="DT"></asp:TreeNode>
                                        <asp:TreeNode Text="Endotracheal Tube Care" Value="ETC"></asp:TreeNode>
                                    </Nodes>
                                    <SelectedNodeStyle BackColor="#0A76DA" ForeColor="White" />
                                </asp:TreeView>
                            </asp:Panel>
                        </td>
                        <td style="width: 80%; height: 500px; vertical-align: top;">
                            <div id="DivActivity" runat="server" class="LGBorder ptVisit" style="width: 100%; padding: 6px;
                                box-sizing: border-box; margin-left: 2px; color: Black; display: none;">
                                <table style="width: 100%;">
                                    <tr>
                                        <td style="width: 10%; padding-right: 10px; text-align: right; height: 30px">
                                            <label><b>Activity : </b></label>
                                        </td>
                                        <td>
                                            <asp:DropDownList ID="ddlActivity" runat="server" AutoPostBack="True" Width="150px"
                                                Style="margin-left: 5px;">
                                            </asp:DropDownList>
                                        </td>
                                    </tr>
                                </table>
                            </div>
                            <div id="DivFormView" runat="server" class="LGBorder ptVisit" style="width: 100%;
                                box-sizing: border-box; overflow: auto; color: Black; padding: 6px; height: 90%;
                                margin-left: 2px; display: none;">
                            </div>
                            <div id="DivPrevious" runat="server" class="LGBorder ptVisit" style="width: 100%;
                                box-sizing: border-box; overflow: auto; color: Black; padding: 6px; height: 100%;
                                margin-left: 2px;">
                                <div id="divSearch" runat="server" class="LGBorder" style="background-color: #f1f1f1;
                                    width: 100%; padding: 5px; box-sizing: border-box; color: Black;">
                                    <table>
                                        <tr>
                                            <td style="width: 30%; height: 30px;">
                                                <label>
                                                 <b>   From Date :</b></label>
                                                <input runat="server" class="datepick" id="txt_fromDate" type="text" readonly="" style="width: 80px;" />
                                                
                                            </td>
                                            <td style="width: 30%; height: 30px;">
                                                <label>
                                                    <b>To Date : </b></label>
                                                    <input runat="server" class="datepick" id="txt_toDate" type="text" readonly="" style="width: 80px;" />
                                            </td>
                                            <td style="width: 70%;">
                                                <asp:Button ID="btn_Search" runat="server" Text="Search [Alt+H]" AccessKey="h"
                                                    class="NewButton" Style="height: 30px width:70px;" />
                                            </td>
                                        </tr>
                                    </table>
                                </div>
                                <asp:Repeater ID="rptr_History" runat="server">
                                    <HeaderTemplate>
                                        <table id= "tbl_History" class="EMRPatientRecord StyleFont" style="width: 100%;border:1px solid #CCC7C7;">
                                            <tr>
                                                <th id="th_SlNo" style="width: 3%;border:1px solid #CCC7C7;" nowrap>
                                                    SlNo
                                                </th>
                                                <th id="th_Date" style="width: 15%;border:1px solid #CCC7C7;" nowrap>
                                                    Date
                                                </th>
                                                <th id="th_Activity" style="border:1px solid #CCC7C7;" nowrap>
                                                    Activity
                                                </th>
                                                    <th id="th_Site" runat="server" style="width: 18%;" nowrap>
                                                        Site
                                                    </th>
                                                    <th id="th_Type" runat="server" style="width: 18%;" nowrap>
                                                        Type
                                                    </th>
                                                <th id="th_User" style="width: 30%;border:1px solid #CCC7C7;" nowrap>
                                                    User
                                                </th>
                                                <th id="th_Action" style="width: 15%;border:1px solid #CCC7C7;" nowrap>
                                                    Action
                                                </th>
                                            </tr>
                                    </HeaderTemplate>
                                    <ItemTemplate>
                                        <tr>
                                            <td id="tdSlNo" runat="server" title='<%# Container.DataItem("slno") %>'>
                                                <%# Container.DataItem("slno") %>
                                            </td>
                                            <td style="display: none;">
                                                <%# Container.DataItem("FormSlno") %>
                                            </td>
                                            <td style="display: none;" id="tdLcnSlno" runat="server">
                                                <%# Container.DataItem("LCN_SLNO") %>
                                            </td>
                                            <td id="tdActivity" runat="server" style="text-overflow: ellipsis;" title='<%# Container.DataItem("Activity") %>'
                                                nowrap>
                                                <%# Container.DataItem("Activity") %>
                                            </td>
                                            <td style="text-overflow: ellipsis;" title='<%# Container.DataItem("ActivityDate") %>'
                                                nowrap>
                                                <%# Container.DataItem("ActivityDate") %>
                                            </td>
                                            <td id="td_Site" runat="server" style="text-overflow: ellipsis;" title='<%# Container.DataItem("Site") %>'
                                                nowrap>
                                                <%# Container.DataItem("Site") %>
                                            </td>
                                            <td id="td_Type" runat="server" style="text-overflow: ellipsis;" title='<%# Container.DataItem("Type") %>'
                                                nowrap>
                                                <%# Container.DataItem("Type") %>
                                            </td>
                                            <td style="text-overflow: ellipsis;" title='<%# Container.DataItem("usc_name") %>'
                                                nowrap>
                                                <%# Container.DataItem("usc_name") %>
                                            </td>
                                            <td style="text-align: center" id="tdNewActivity" runat="server">
                                                <asp:ImageButton runat="server" ImageUrl="../Img/view.png" Style="padding: 0px" CommandName="MonitoringRow" CommandArgument='<%# Container.DataItem("FormSlno") %>' CssClass="NewButton" ID="imgMonitoring" ToolTip="Monitoring" />
                                                <asp:ImageButton runat="server" ImageUrl="../Img/Stop_Hand_Octagon.png" Style="padding: 2px" CommandName="DiscontinueRow" CommandArgument='<%# Container.DataItem("FormSlno") %>' CssClass="NewButton" ID="imgDiscontinue" ToolTip="Discontinued" />
                                                <asp:ImageButton runat="server" ImageUrl="../Img/cross_close.png" Style="padding: 2px" CommandName="RemoveRow" CommandArgument='<%# Container.DataItem("FormSlno") %>' CssClass="NewButton" ID="imgRemoval" ToolTip="Removal" />
                                            </td>
                                            <td style="text-align: center">
                                                <asp:ImageButton runat="server" ImageUrl="../Img/Edit.png" Style="padding: 2px" CommandName="EditRow" CommandArgument='<%# Container.DataItem("FormSlno") %>' CssClass="NewButton" ID="HistoryimgEdit" ToolTip="Edit Item" />
                                            </td>
                                        </tr>
                                    </ItemTemplate>
                                    <FooterTemplate>
                                        </table>
                                    </FooterTemplate>
                                </asp:Repeater>
                            </div>
                        </td>
                    </tr>
                </table>
            </div>
            <div style="width: 100%; font-family: Cambria; box-sizing: border-box; color: #0A76DA;
  font-weight: bold; vertical-align: top; float: bottom; bottom: 0; position: fixed; background-color: #FFFFFF;">
                <input type="button" id="ViewButton" runat="server" value="View Previous" class="NewButton" onclick="DisplayPreviousEntryView()"
                    style="height: 30px; width: 100px; float: left;" />
                <input id="btnNew" type="button" class="NewButton" value="New [Alt+N]" style="height: 30px;
                    width: 100px;" accesskey="n" />
                <input id="btnSave" runat="server" type="button" class="NewButton" value="Save [Alt+S]" style="height: 30px; width: 100px;" accesskey="S" onclick="return btnSave_onclick()" />
                <input id="btnCancel" runat="server" type="button" class="NewButton" value="Clear [Alt+C] " style="height: 30px;
                    width: 100px;" accesskey="C" />
                <input id="btnPreview" runat="server" type="button" class="NewButton" value="Preview [Alt+P]" style="height: 30px;
                    width: 100px;" accesskey="P" />
                <input type="button" id="btnLoad" runat="server" style="display: none;" />
                <input type="button" id="btNew" runat="server" style="display: none;" />
                <input type="button" id="btnReload" runat="server" style="display: none;" />
                <asp:HiddenField ID="hidLcnSlno" runat="server" Value="" />
                <asp:HiddenField ID="hidFormSlno" runat="server" Value="" />
                <asp:HiddenField ID="hidInsertSlno" runat="server" Value="" />
                <asp:HiddenField ID="hidNewMode" runat="server" Value="N" />
                <asp:HiddenField ID="hidSelectedNode" runat="server" Value="" />
                <asp:HiddenField ID="hidSelectedText" runat="server" Value="" />
            </div>
        </ContentTemplate>
    </asp:UpdatePanel>
    </form>
</body>
</html>
