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
    <link href="../Script/Jquery/Dropdown/chosen.css" rel="stylesheet" type="text/css" />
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

        // The tree's node values by node index; a node's link is TV_Forms_<index>_txt.
        var TreeNodeValues = '<%= String.Join(",", TV_Forms.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Value)) %>'.split(',');

        // Binds the tree's nodes and, on load, selects the tree's selected node.
        function Func_Ins_GetTreeView() {
            BindTreeView();
            SelectTreeNode($.inArray('<%= TV_Forms.SelectedValue %>', TreeNodeValues));
        }

        function BindTreeView() {
            $('#<%= TV_Forms.ClientID %> a[id$="_txt"]').off('click').on('click', function (e) {
                e.preventDefault();
                SelectTreeNode(parseInt(this.id.replace('<%= TV_Forms.ClientID %>_', ''), 10));
            });
        }

        // A kind is picked: its previous entries are listed.
        function SelectTreeNode(index) {
            $('#hidSelectedNode').val(TreeNodeValues[index]);
            $('#hidSelectedText').val($('#<%= TV_Forms.ClientID %>_' + index + '_txt').text());
            $('#btnLoad').trigger('click');
        }

        function Func_Ins_GetHistory() {
            paramData.FromDate = ConvertDateFormat($('#txt_fromDate').val());
            paramData.ToDate = ConvertDateFormat($('#txt_toDate').val());
        }

        // After a partial postback: the new markup's tree, activity list and tube type.
        function pageLoad(sender, args) {
            if (args.get_isPartialLoad()) {
                BindTreeView();
                $('#ddlActivity').chosen();
            }
            $('#ddl_Type').val($('#ddl_Type').attr('data-showType'));
        }

        // A message stays until the next postback.
        $(function () {
            Sys.WebForms.PageRequestManager.getInstance().add_beginRequest(function () { $('#divErrorMessage').hide(); });
        });
        $(document).on('click', '#btnNew', function () { $('#btNew').trigger('click'); });
        $(document).on('click', '#btnPreview', PreviousClick);
        // The VIP score follows the phlebitis score chosen.
        $(document).on('change', 'input[name=Site_Assess]', function () { $('#txt_VIPScore').val(this.value); });

        function btnSave_onclick() {
            var save = { PL: SavePeripheralLine, CVL: SaveCentralVenousLines, AL: SaveArterialLines, NOT: SaveNasoOrogastricTube,
                UC: SaveUrinaryCathetral, DT: SaveDrainsTubes, ETC: SaveEndotrachealTubeCare }[$('#hidSelectedNode').val()];
            if (save) save();
            return false;
        }

        function UserMode() {
            return $('input[name=rad_User]:checked').val() || '';
        }

        // The performer's code: the hidden code of the form, else the signed-in user for a nurse, the patient's doctor for a doctor.
        function PerformerCode(hiddenId, mode) {
            return $('#' + hiddenId).val() || (mode == 'N' ? paramData._UsCode : paramData._DoCode);
        }

        var SaveMessages = {
            'Format': 'Activity date and time must be dd/mm/yyyy hh:mm:ss am/pm.',
            'Compare': 'Activity date and time cannot be later than now.',
            'Monitoring': 'Monitoring cannot be earlier than the insertion.',
            'Discontinue': 'Discontinue cannot be earlier than the insertion or a monitoring.',
            'Removal': 'Removal cannot be earlier than a monitoring or the discontinue.'
        };

        // Sends the form to the page method: checkboxes as 'Y'/'N', radios by name, texts and lists by value.
        function SaveEntry(method, HospitalTime, performer, fields) {
            var data = $.extend({}, paramData, performer, {
                _ActivityDate: $.trim($('#txt_InsertDt').val() || HospitalTime),
                _Activity: $('#ddlActivity').val(),
                LcnSlno: $('#hidLcnSlno').val(),
                FormSlno: $('#hidFormSlno').val(),
                InsertionSlno: $('#hidInsertSlno').val(),
                FormName: $('#hidSelectedNode').val()
            });
            $.each(fields, function (key, id) {
                var field = document.getElementById(id);
                if (id.indexOf('chk_') == 0) data[key] = field && field.checked ? 'Y' : 'N';
                else if (field) data[key] = $(field).val() || '';
                else data[key] = $('input[name="' + id + '"]:checked').val() || '';
            });
            $.ajax({ type: 'POST', url: 'LinesAndTubesCare.aspx/' + method, contentType: 'application/json; charset=utf-8',
                dataType: 'json', data: JSON.stringify({ paramData: data })
            }).done(function (result) {
                var status = result.d ? result.d.STATUS : '';
                if (status == '0') {
                    PreviousClick();
                    ShowError('Information', 'Saved.');
                } else {
                    ShowError('Warning', SaveMessages[status] || status || 'Not saved.');
                }
            }).fail(function () { ShowError('Warning', 'Not saved.'); });
        }

        function SavePeripheralLine() {
            var HospitalTime = '<%= Session("HospitalTime") %>';
            paramData.IpNo = '<%= HttpUtility.JavaScriptStringEncode(Request("IpNo")) %>';
            paramData._DoCode = '<%= HttpUtility.JavaScriptStringEncode(Request("DoCode")) %>';
            paramData._UsCode = '<%= Session("UserCode") %>';
            paramData.PatNo = '<%= HttpUtility.JavaScriptStringEncode(Request("Pt_No")) %>';
            paramData._MhCode = '<%= Session("HoCode") %>';
            SaveEntry('SavePeripheralLine', HospitalTime, { PerformedBy: PerformerCode('hdn_Nurse', 'N') }, {
                Site_Hand: 'chk_Hand', Site_ForeArm: 'chk_ForeArm', Site_Antecubital: 'chk_Antecubital',
                Site_UpperArm: 'chk_UpArm', Site_Foot: 'chk_Foot', Site_Scalp: 'chk_Scalp', Site_Digital: 'chk_Digital',
                Site_Thumb: 'chk_Thumb', Site_EJV: 'chk_EJV', Site_LeftSubclavian: 'chk_LeftSubclavian',
                Site_Leg: 'chk_Leg', Laterality_Left: 'chk_Left', Laterality_Right: 'chk_Right', G14: 'chk_G14',
                G16: 'chk_G16', G18: 'chk_G18', G20: 'chk_G20', G22: 'chk_G22', G24: 'chk_G24', G26: 'chk_G26',
                SiteAssessScore: 'Site_Assess', Leaking: 'chk_Leak', PartialOut: 'chk_PO', Kinked: 'chk_Kinked',
                AccidentalRemoval: 'chk_AR', VIPScore: 'txt_VIPScore', LineFlushed: 'chk_FLP', TranspDressing: 'chk_TDA',
                DressingChanged: 'chk_DC', CannulaRemoved: 'chk_CR', HemostasisAchieved: 'chk_HA',
                BandAidApplied: 'chk_BAA', DressingDryIntact: 'chk_DDI', PressureLimits: 'chk_PLPR', Others: 'txt_Others'
            });
        }

        function SaveCentralVenousLines() {
            var HospitalTime = '<%= Session("HospitalTime") %>';
            paramData.IpNo = '<%= HttpUtility.JavaScriptStringEncode(Request("IpNo")) %>';
            paramData._DoCode = '<%= HttpUtility.JavaScriptStringEncode(Request("DoCode")) %>';
            paramData._UsCode = '<%= Session("UserCode") %>';
            paramData.PatNo = '<%= HttpUtility.JavaScriptStringEncode(Request("Pt_No")) %>';
            paramData._MhCode = '<%= Session("HoCode") %>';
            SaveEntry('SaveCentralVenousLines', HospitalTime, { UserMode: UserMode(), InsertedBy: PerformerCode('hdn_InsertBy', UserMode()) }, {
                HandWashing: 'chk_HWD', PPE_Used: 'chk_PPE', SkinPrepDone: 'chk_CSP', WideDraping: 'chk_Draping',
                Allergic: 'chk_Allergic', Type_SingleLumen: 'chk_SL', Type_DoubleLumen: 'chk_DL',
                Type_TrippleLumen: 'chk_TL', Type_PortCath: 'chk_PC', Type_PICC: 'chk_PICC', Type_HickMan: 'chk_HMC',
                Type_UmblicalVenous: 'chk_UVC', Type_DualLumenStraight: 'chk_DLDCS', Type_DualLumenCurved: 'chk_DLDCC',
                CatheterSize: 'txt_CatheterSize', Laterally_Left: 'chk_Left', Laterally_Right: 'chk_Right',
                Laterally_Umblical: 'chk_Umblical', Site_Subclavian: 'chk_Subclavian', Site_InternalJugular: 'chk_IJ',
                Site_Femoral: 'chk_Femoral', Site_Brachial: 'chk_Brachial', Site_Umbilicus: 'chk_Umbilicus',
                Indication: 'txt_Indication', SiteAsses_NormCleanIntact: 'chk_NCI', SiteAsses_Redness: 'chk_Redness',
                SiteAsses_Leaking: 'chk_Leaking', SiteAsses_Oozing: 'chk_Oozing', SiteAsses_AbsenceBackFlow: 'chk_ABF',
                SiteAsses_DressDryIntact: 'chk_DDI', SiteAsses_Swelling: 'chk_Swelling', SiteAsses_PartialOut: 'chk_PO',
                SiteAsses_Kinked: 'chk_Kinked', SiteAsses_AccidentalRmv: 'chk_AR', LineSecured: 'chk_LS',
                SiteCleaned: 'chk_SC', TransparentDressing: 'chk_TDA', PressureBag: 'chk_PBF', DressingChanged: 'chk_DC',
                LineRemoved: 'chk_LR', Hemostasis: 'chk_HA', DressingApplied: 'chk_DA', BiopetchApplied: 'chk_BA',
                Others: 'txt_Others'
            });
        }

        function SaveArterialLines() {
            var HospitalTime = '<%= Session("HospitalTime") %>';
            paramData.IpNo = '<%= HttpUtility.JavaScriptStringEncode(Request("IpNo")) %>';
            paramData._DoCode = '<%= HttpUtility.JavaScriptStringEncode(Request("DoCode")) %>';
            paramData._UsCode = '<%= Session("UserCode") %>';
            paramData.PatNo = '<%= HttpUtility.JavaScriptStringEncode(Request("Pt_No")) %>';
            paramData._MhCode = '<%= Session("HoCode") %>';
            SaveEntry('SaveArterialLines', HospitalTime, { UserMode: UserMode(), InsertedBy: PerformerCode('hdn_InsertBy', UserMode()) }, {
                LineType: 'txt_LineType', Laterality_Right: 'chk_Right', Laterality_Left: 'chk_Left',
                Laterality_Umbilical: 'chk_Umbilical', Site_Radial: 'chk_Radial', Site_Femoral: 'chk_Femoral',
                Site_Umbilicus: 'chk_Umbilicus', Site_Brachial: 'chk_Brachial', Site_DorsalisPedis: 'chk_DP',
                Indication: 'txt_Indication', SiteAsses_NormCleanIntact: 'chk_NCI', SiteAsses_Redness: 'chk_Redness',
                SiteAsses_Leaking: 'chk_Leaking', SiteAsses_Oozing: 'chk_Oozing', SiteAsses_AbsenceBackFlow: 'chk_ABF',
                SiteAsses_DressDryIntact: 'chk_DDI', SiteAsses_Swelling: 'chk_Swelling', SiteAsses_PartialOut: 'chk_PO',
                SiteAsses_Kinked: 'chk_Kinked', SiteAsses_AccidentalRmv: 'chk_AR', LineSecured: 'chk_LS',
                SiteCleaned: 'chk_SC', TransparentDressing: 'chk_TDA', IntermittentFlushing: 'chk_IF',
                PressureBag: 'chk_PBF', DressingChanged: 'chk_DC', LineRemoved: 'chk_LR', Hemostasis: 'chk_HA',
                DressingApplied: 'chk_DA', Others: 'txt_Others'
            });
        }

        function SaveNasoOrogastricTube() {
            var HospitalTime = '<%= Session("HospitalTime") %>';
            paramData.IpNo = '<%= HttpUtility.JavaScriptStringEncode(Request("IpNo")) %>';
            paramData._DoCode = '<%= HttpUtility.JavaScriptStringEncode(Request("DoCode")) %>';
            paramData._UsCode = '<%= Session("UserCode") %>';
            paramData.PatNo = '<%= HttpUtility.JavaScriptStringEncode(Request("Pt_No")) %>';
            paramData._MhCode = '<%= Session("HoCode") %>';
            SaveEntry('SaveNasoOrogastricTube', HospitalTime, { UserMode: UserMode(), InsertedBy: PerformerCode('hdn_InsertBy', UserMode()) }, {
                Size5F: 'chk_5F', Size6F: 'chk_6F', Size8F: 'chk_8F', Size10F: 'chk_10F', Size12F: 'chk_12F',
                Size14F: 'chk_14F', Size16F: 'chk_16F', Size18F: 'chk_18F', RightNostril: 'chk_RNostril',
                LeftNostril: 'chk_LNostril', OralActivity: 'chk_Oral', IntactPatent: 'chk_IntactPatent',
                PlacedInStomach: 'chk_InStomach', Kinked: 'chk_Kinked', Occlusion: 'chk_Occlusion',
                Dislodged: 'chk_Dislodged', AccidentalRemoval: 'chk_AccidentRemoval', ConfirmAspiration: 'chk_Aspiration',
                ConfirmAscultation: 'chk_Ascultation', ConfirmXray: 'chk_XRay', Flushed: 'chk_Flushed',
                Secured: 'chk_Secured', ContinuousDrainage: 'chk_ContinuousDrainage',
                AdhesiveChanged: 'chk_AdhesiveChanged', Removed: 'chk_Removed', Others: 'txt_Others'
            });
        }

        function SaveUrinaryCathetral() {
            var HospitalTime = '<%= Session("HospitalTime") %>';
            paramData.IpNo = '<%= HttpUtility.JavaScriptStringEncode(Request("IpNo")) %>';
            paramData._DoCode = '<%= HttpUtility.JavaScriptStringEncode(Request("DoCode")) %>';
            paramData._UsCode = '<%= Session("UserCode") %>';
            paramData.PatNo = '<%= HttpUtility.JavaScriptStringEncode(Request("Pt_No")) %>';
            paramData._MhCode = '<%= Session("HoCode") %>';
            SaveEntry('SaveUrinaryCathetral', HospitalTime, { UserMode: UserMode(), InsertedBy: PerformerCode('hdn_InsertBy', UserMode()) }, {
                Size5F: 'chk_5F', Size6F: 'chk_6F', Size8F: 'chk_8F', Size10F: 'chk_10F', Size12F: 'chk_12F',
                Size14F: 'chk_14F', Size16F: 'chk_16F', Size18F: 'chk_18F', Size20F: 'chk_20F', Size22F: 'chk_22F',
                Size24F: 'chk_24F', Type_Foley: 'chk_Foley', Type_Silicon: 'chk_Silicon', Type_SiliconCoat: 'chk_SC',
                Type_Rubber: 'chk_Rubber', Lumen_Single: 'chk_Single', Lumen_Double: 'chk_Double',
                Lumen_Triple: 'chk_Triple', AsepticTechniq: 'chk_Aseptic', ImmediateDrain: 'chk_ImmDrain',
                SecuredCatheter: 'chk_SecuredCath', ContinuousDrainage: 'chk_ContDrainage',
                HangedBlwLvl: 'chk_HangedBelow', CatheterCare: 'chk_CathCare', PerinealCare: 'chk_Perineal',
                RemovedCatheter: 'chk_CathRmv', BladderIrrigation: 'chk_bldrIrgtn', Clamped: 'chk_Clamped',
                DrainOfUrine: 'chk_DrainUrine', DocOrder: 'chk_DocOrder', Refused: 'chk_Refused',
                TubeOcclusion: 'chk_Occlusion', MonitoringStopped: 'chk_Stopped', DueForChange: 'chk_Due',
                AccidentalRmvl: 'chk_Removal', RemovedBefore48hrs: 'chk_RemovedBefore', Others: 'txt_Others'
            });
        }

        function SaveDrainsTubes() {
            var HospitalTime = '<%= Session("HospitalTime") %>';
            paramData.IpNo = '<%= HttpUtility.JavaScriptStringEncode(Request("IpNo")) %>';
            paramData._DoCode = '<%= HttpUtility.JavaScriptStringEncode(Request("DoCode")) %>';
            paramData._UsCode = '<%= Session("UserCode") %>';
            paramData.PatNo = '<%= HttpUtility.JavaScriptStringEncode(Request("Pt_No")) %>';
            paramData._MhCode = '<%= Session("HoCode") %>';
            SaveEntry('SaveDrainsTubes', HospitalTime, { UserMode: UserMode(), InsertedBy: PerformerCode('hdn_InsertBy', UserMode()) }, {
                TubeDrainType: 'ddl_Type', IntactPatent: 'chk_IntactPatent', Kinked: 'chk_Kinked',
                Occluded: 'chk_Occluded', Dislodged: 'chk_Dislodged', DrainingAdequate: 'chk_DrainingAdequate',
                NotDraining: 'chk_NotDraining', IncreasedDrain: 'chk_IncreasedDrain', Oscillating: 'chk_Oscillating',
                Tidaling: 'chk_Tidaling', Leaking: 'chk_Leaking', AccidentalRemoval: 'chk_AccidentRemoval',
                Color_Bloody: 'chk_Bloody', Color_BloodTinged: 'chk_BloodTinged', Gauge_Serous: 'chk_Serous',
                GaugeSerosaguinous: 'chk_Serosaguinous', GaugeStrawColoured: 'chk_StrawColoured',
                GaugeClearFluid: 'chk_ClearFluid', GaugeCloudy: 'chk_Cloudy', GaugeYellow: 'chk_Yellow',
                Flushed: 'chk_Flushed', Secured: 'chk_Secured', ContinuousDrainage: 'chk_ContinuousDrainage',
                AdhesiveChanged: 'chk_AdhesiveChanged', Removed: 'chk_Removed', Other: 'txt_Others'
            });
        }

        function SaveEndotrachealTubeCare() {
            var HospitalTime = '<%= Session("HospitalTime") %>';
            paramData.IpNo = '<%= HttpUtility.JavaScriptStringEncode(Request("IpNo")) %>';
            paramData._DoCode = '<%= HttpUtility.JavaScriptStringEncode(Request("DoCode")) %>';
            paramData._UsCode = '<%= Session("UserCode") %>';
            paramData.PatNo = '<%= HttpUtility.JavaScriptStringEncode(Request("Pt_No")) %>';
            paramData._MhCode = '<%= Session("HoCode") %>';
            SaveEntry('SaveEndotrachealTubeCare', HospitalTime, { UserMode: UserMode(), InsertedBy: PerformerCode('hdn_InsertBy', UserMode()) }, {
                Sedated: 'chk_Sedated', Accessories: 'chk_Accessory', Suction: 'chk_Suction', AmbuConn: 'chk_ACO',
                VentStandBy: 'chk_VentStandBy', NA: 'chk_NA', InsertIndication: 'txt_Indication', Site_Oral: 'chk_Oral',
                Site_Nasal: 'chk_Nasal', Site_Cuffed: 'chk_Cuffed', Site_Uncuffed: 'chk_Uncuffed', Size: 'txt_Size',
                LipLevel: 'txt_LipLevel', Auscultation: 'chk_Auscultation', ChestXray: 'chk_ChestXray',
                Capnography: 'chk_Capnography', BilatChestMvmt: 'chk_BilatChestMvmt', O2Saturation: 'chk_O2Saturation',
                TubeSecured: 'chk_TubeSecured', Suctioned: 'chk_Suctioned', VentConn: 'chk_VentConn',
                OralCare: 'chk_OralCare', SubglotticSuction: 'chk_SubglotticSuction', CuffDeflated: 'chk_CuffDeflated',
                OropharyngealSuction: 'chk_OropharyngealSuction', O2ByMask: 'chk_O2ByMask',
                FowlerPosition: 'chk_FowlerPosition', HBE: 'chk_HBE', MouthWash: 'chk_MouthWash',
                DailySedation: 'chk_DailySedation', ProtonPump: 'chk_ProtonPump', H2Receptor: 'chk_H2Receptor',
                Antacid: 'chk_Antacid', LowMolecular: 'chk_LowMolecular', Heparin: 'chk_Heparin',
                BldThinner: 'chk_BldThinner', TED: 'chk_TED', DVT: 'chk_DVT', FreqPosChng: 'chk_FreqPosChng',
                VAPNa: 'chk_VAPNa', Others: 'txt_Details', SpondBreath: 'chk_SpondBreath', AccRmvl: 'chk_AccRmvl',
                RplceTube: 'chk_RplceTube', ReasonNa: 'chk_ReasonNa'
            });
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
                                                <th id="th_Activity" style="border:1px solid #CCC7C7;" nowrap>
                                                    Activity
                                                </th>
                                                <th id="th_Date" style="width: 15%;border:1px solid #CCC7C7;" nowrap>
                                                    Date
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
                                            <td style="display: none;" id="tdLcnSlno" runat="server"><%# Container.DataItem("LCN_SLNO") %></td>
                                            <td id="tdActivity" runat="server" style="text-overflow: ellipsis;" title='<%# Container.DataItem("Activity") %>'
                                                nowrap><%# Container.DataItem("Activity") %></td>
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
