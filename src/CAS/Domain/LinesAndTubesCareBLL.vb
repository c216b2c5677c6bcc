Imports Cylaza.Sysatro.CAS.Core
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>
    ''' Reads and writes the lines and tubes entries of in-patients. Each kind (tree node) has its own
    ''' entry table; every entry belongs to one line (ltc_line), which starts with its insertion entry.
    ''' </summary>
    Public Class LinesAndTubesCareBLL

        ''' <summary>Entry table, column prefix, and the SQL of the history's Site and Type of each node.</summary>
        Private Shared ReadOnly Kinds As New Dictionary(Of String, String()) From {
            {"PL", {"ltc_peripheralline", "lp", Ticked("lpc_sitehand", "Hand", "lpc_siteforearm", "Fore arm", "lpc_siteantecubital", "Antecubital",
                "lpc_siteupperarm", "Upper arm", "lpc_sitefoot", "Foot", "lpc_sitescalp", "Scalp", "lpc_sitedigital", "Digital", "lpc_sitethumb", "Thumb",
                "lpc_siteejv", "EJV", "lpc_siteleftsubclavian", "Left subclavian", "lpc_siteleg", "Leg"), "''"}},
            {"CVL", {"ltc_centralvenousline", "lv", Ticked("lvc_sitesubclavian", "Subclavian", "lvc_siteinternaljugular", "Internal jugular",
                "lvc_sitefemoral", "Femoral", "lvc_sitebrachial", "Brachial", "lvc_siteumbilicus", "Umbilicus"), "''"}},
            {"AL", {"ltc_arterialline", "la", Ticked("lac_siteradial", "Radial", "lac_sitefemoral", "Femoral", "lac_siteumbilicus", "Umbilicus",
                "lac_sitebrachial", "Brachial", "lac_sitedorsalispedis", "Dorsalis pedis"), "''"}},
            {"NOT", {"ltc_nasoorogastrictube", "ln", Ticked("lnc_insertedthrughrightnostril", "Right nostril",
                "lnc_insertedthrughleftnostril", "Left nostril", "lnc_insertedthrughoralactivity", "Oral"), "''"}},
            {"UC", {"ltc_urinarycathetral", "lu", "''", Ticked("luc_cathetertypefoley", "Foley’s catheter", "luc_cathetertypesilicon", "Silicon",
                "luc_cathetertypesiliconcoated", "Silicon coated", "luc_cathetertypeplainrubber", "Plain rubber catheter")}},
            {"DT", {"ltc_drainstubes", "ld", "''", "e.ldc_draintubetype"}},
            {"ETC", {"ltc_endotrachealtubecare", "le", Ticked("lec_insertionsiteoral", "Oral", "lec_insertionsitenasal", "Nasal",
                "lec_insertionsitecuffed", "Cuffed", "lec_insertionsiteuncuffed", "Uncuffed"), "''"}}}

        ''' <summary>SQL that lists the labels of the ticked ('Y') columns, given as column, label pairs.</summary>
        Private Shared Function Ticked(ByVal ParamArray ColumnLabels() As String) As String
            ' Builds one CASE per column and label pair, so Ticked("a", "A", "b", "B") gives
            ' concat_ws(', ', CASE WHEN e.a = 'Y' THEN 'A' END, CASE WHEN e.b = 'Y' THEN 'B' END).
            Dim parts As New List(Of String)
            ' Steps by two over the flat array and reads i + 1 on each step, so ColumnLabels must
            ' hold an even count of values.
            For i As Integer = 0 To ColumnLabels.Length - 1 Step 2
                ' Column and label go into the SQL text as they are, so a label must not contain a
                ' straight single quote; the Foley’s label uses a curly apostrophe. The e. prefix
                ' ties each CASE to the alias GetHistory gives the kind's entry table.
                parts.Add("CASE WHEN e." & ColumnLabels(i) & " = 'Y' THEN '" & ColumnLabels(i + 1) & "' END")
            Next
            ' concat_ws skips the NULLs of unticked columns, so no empty gaps appear between
            ' labels and an entry with nothing ticked yields an empty text.
            Return "concat_ws(', ', " & String.Join(", ", parts) & ")"
        End Function

        ''' <summary>The headings of a kind's form for one activity, in display order.</summary>
        Public Function GetLeftHeadlines(ByVal FormText As String, ByVal ActivityText As String) As DataTable
            ' Both texts must match exactly; an unknown form or activity gives an empty table.
            Return DataAccess.GetDataTable("SELECT ltc_subdesc AS ""LTC_SUBDESC"" FROM ltc_headline WHERE ltc_formdesc = @p0 AND ltc_activitydesc = @p1 ORDER BY ltc_order", FormText, ActivityText)
        End Function

        ''' <summary>The activities of a kind: ActivityCode (I or A, M, D, R) and ActivityName.</summary>
        Public Function GetActivityList(ByVal NodeValue As String) As DataTable
            ' NodeValue is the same kind key (PL, CVL, AL, NOT, UC, DT, ETC) that indexes Kinds
            ' and that GetHistory uses to join ltc_activity.
            Return DataAccess.GetDataTable("SELECT lta_code AS ""ActivityCode"", lta_desc AS ""ActivityName"" FROM ltc_activity WHERE lta_node = @p0 ORDER BY lta_order", NodeValue)
        End Function

        ''' <summary>
        ''' How many of the line's entries (with the given active flag) forbid recording the activity:
        ''' Monitoring after a Discontinue or Removal, Discontinue after a Discontinue, Removal after a Removal.
        ''' </summary>
        Public Function GetHistoryCount(ByVal NodeValue As String, ByVal PatNo As String, ByVal IpNo As String, ByVal DoCode As String, ByVal ActiveFlag As String, ByVal LcnSlno As String, ByVal Activity As String) As Integer
            Dim forbidding() As String
            Select Case Activity
                Case "M" : forbidding = {"D", "R"}
                Case "D", "R" : forbidding = {Activity}
                Case Else : Return 0
            End Select
            ' Kinds(NodeValue) throws KeyNotFoundException for a key it lacks; element 0 is the
            ' entry table and element 1 the column prefix, so "lp" builds lpc_active and
            ' lpc_activity.
            Dim p As String = Kinds(NodeValue)(1)
            ' The forbidding array goes as one array parameter and = ANY(@p4) matches any of its
            ' codes. A blank LcnSlno becomes NULL through ToKey, e.lcn_slno = NULL is never true,
            ' and the count is 0. count(*) comes back as a 64-bit number, hence the CInt. Example:
            ' Activity "M" with ActiveFlag "Y" on a line holding one active D entry gives 1.
            Return CInt(DataAccess.GetDataTable("SELECT count(*) FROM " & Kinds(NodeValue)(0) & " e JOIN ltc_line l ON l.lcn_slno = e.lcn_slno" &
                " WHERE e.lcn_slno = @p0 AND l.lcn_ptno = @p1 AND l.lcn_ipno = @p2 AND e." & p & "c_active = @p3 AND e." & p & "c_activity = ANY(@p4)",
                DataAccess.ToKey(LcnSlno), PatNo, IpNo, ActiveFlag, forbidding).Rows(0)(0))
        End Function

        ''' <summary>The line's entries: their activity code (L?C_ACTIVITY) and ActivityDate as a timestamp.</summary>
        Public Function GetActivityDates(ByVal NodeValue As String, ByVal LcnSlno As String) As DataTable
            ' The activity column keeps its lower-case name, such as lpc_activity, while the date
            ' is aliased and stays a timestamp, unlike GetEntry's text.
            Dim p As String = Kinds(NodeValue)(1)
            ' Only active ('Y') entries of the line come back, in no set order; a blank LcnSlno
            ' matches nothing and gives an empty table.
            Return DataAccess.GetDataTable("SELECT " & p & "c_activity, " & p & "d_activitydate AS ""ActivityDate"" FROM " & Kinds(NodeValue)(0) &
                " WHERE lcn_slno = @p0 AND " & p & "c_active = 'Y'", DataAccess.ToKey(LcnSlno))
        End Function

        ''' <summary>
        ''' The entries of the patient's lines of one kind that were in place between the two dates
        ''' (inserted by ToDate and not removed before FromDate): each line's insertion first, then its
        ''' other entries, newest line first.
        ''' </summary>
        Public Function GetHistory(ByVal NodeValue As String, ByVal PatNo As String, ByVal IpNo As String, ByVal FromDate As DateTime, ByVal ToDate As DateTime) As DataTable
            ' The two EXISTS tests compare days, not times: a line is kept when it has any active
            ' entry dated on or before ToDate's day and no active R entry dated before FromDate's
            ' day, so a line removed on FromDate itself still shows while one removed the day
            ' before does not. Every active entry of a kept line is returned, even those outside
            ' the range, and a code missing from ltc_activity leaves Activity empty through the
            ' LEFT JOIN.
            Dim t As String = Kinds(NodeValue)(0), p As String = Kinds(NodeValue)(1)
            Return DataAccess.GetDataTable("SELECT row_number() OVER (ORDER BY l.lcn_slno DESC, e." & p & "c_activity IN ('I', 'A') DESC, e." & p & "d_activitydate, e." & p & "n_slno) AS slno," &
                " e." & p & "n_slno AS ""FormSlno"", e.lcn_slno AS ""LCN_SLNO"", a.lta_desc AS ""Activity"", to_char(e." & p & "d_activitydate, 'DD/MM/YYYY HH12:MI AM') AS ""ActivityDate""," &
                " " & Kinds(NodeValue)(2) & " AS ""Site"", " & Kinds(NodeValue)(3) & " AS ""Type"", u.usc_name" &
                " FROM " & t & " e JOIN ltc_line l ON l.lcn_slno = e.lcn_slno LEFT JOIN ltc_activity a ON a.lta_node = @p0 AND a.lta_code = e." & p & "c_activity" &
                " LEFT JOIN app_user u ON u.usc_code = e." & p & "c_uscode WHERE l.lcn_ptno = @p1 AND l.lcn_ipno = @p2 AND e." & p & "c_active = 'Y'" &
                " AND EXISTS (SELECT 1 FROM " & t & " i WHERE i.lcn_slno = l.lcn_slno AND i." & p & "c_active = 'Y' AND i." & p & "d_activitydate::date <= @p4::date)" &
                " AND NOT EXISTS (SELECT 1 FROM " & t & " r WHERE r.lcn_slno = l.lcn_slno AND r." & p & "c_active = 'Y' AND r." & p & "c_activity = 'R' AND r." & p & "d_activitydate::date < @p3::date)" &
                " ORDER BY slno", NodeValue, PatNo, IpNo, FromDate, ToDate)
        End Function

        ''' <summary>
        ''' Each of these wrappers passes its fixed kind key to GetEntry; SerialNo is the entry's
        ''' L?N_SLNO and LcnSlno optionally narrows the match to one line.
        ''' </summary>
        Public Function GetPeripheralLines(ByVal SerialNo As String, ByVal LcnSlno As String) As DataTable
            Return GetEntry("PL", SerialNo, LcnSlno)
        End Function

        Public Function GetCentralVenousLines(ByVal SerialNo As String, ByVal LcnSlno As String) As DataTable
            Return GetEntry("CVL", SerialNo, LcnSlno)
        End Function

        Public Function GetArterialLine(ByVal SerialNo As String, ByVal LcnSlno As String) As DataTable
            Return GetEntry("AL", SerialNo, LcnSlno)
        End Function

        Public Function GetNasoOrogastricTube(ByVal SerialNo As String, ByVal LcnSlno As String) As DataTable
            Return GetEntry("NOT", SerialNo, LcnSlno)
        End Function

        Public Function GetUrinaryCathetral(ByVal SerialNo As String, ByVal LcnSlno As String) As DataTable
            Return GetEntry("UC", SerialNo, LcnSlno)
        End Function

        Public Function GetDrainsTubes(ByVal SerialNo As String, ByVal LcnSlno As String) As DataTable
            Return GetEntry("DT", SerialNo, LcnSlno)
        End Function

        Public Function GetEndotrachealTubeCare(ByVal SerialNo As String, ByVal LcnSlno As String) As DataTable
            Return GetEntry("ETC", SerialNo, LcnSlno)
        End Function

        ''' <summary>
        ''' One entry (of the given line, when LcnSlno is not empty) with the performer's names: doc_name
        ''' and InsertBy for a doctor, NR_NAME and PerformBy for a nurse. The activity date comes back as
        ''' text in dd/MM/yyyy hh:mm:ss tt, the format the page's save methods parse.
        ''' </summary>
        Private Function GetEntry(ByVal NodeValue As String, ByVal SerialNo As String, ByVal LcnSlno As String) As DataTable
            Dim p As String = Kinds(NodeValue)(1)
            Dim dt As DataTable = DataAccess.GetDataTable("SELECT to_char(e." & p & "d_activitydate, 'DD/MM/YYYY HH12:MI:SS AM') AS activitydatetext, e.*," &
                " d.doc_name, d.doc_name AS ""InsertBy"", u.usc_name AS ""NR_NAME"", u.usc_name AS ""PerformBy"" FROM " & Kinds(NodeValue)(0) & " e" &
                " LEFT JOIN doctor d ON d.do_code = e." & p & "c_performdocode LEFT JOIN app_user u ON u.usc_code = e." & p & "c_performuscode" &
                " WHERE e." & p & "n_slno = @p0 AND (@p1 = '' OR e.lcn_slno::text = @p1)", DataAccess.ToKey(SerialNo), If(LcnSlno, ""))
            ' The timestamp column has to go before the rename, since a DataTable refuses two
            ' columns of the same name; afterwards a caller reading lpd_activitydate, for
            ' instance, gets text rather than a DateTime.
            dt.Columns.Remove(p & "d_activitydate")
            dt.Columns("activitydatetext").ColumnName = p & "d_activitydate"
            Return dt
        End Function

        ''' <summary>
        ''' The peripheral form has no UserMode, so "N" is passed as the performer kind. Its two
        ''' lpn_ columns are the only number columns any save method sends, so they are the only
        ''' values that go through CDec.
        ''' </summary>
        Public Function SavePeripheralLines(ByVal Entry As LinesAndTubesCareDto, ByVal FormSlno As String, ByVal LcnSlno As String, ByVal FormName As String) As String
            With Entry
                ' Each row of the n×2 array is a column name and its value; the With block lets
                ' .SiteHand and the like read Entry's properties.
                Return SaveEntry("PL", Entry, "N", .PerformUsCode, FormSlno, LcnSlno, FormName, New Object(,) {
                    {"lpc_sitehand", .SiteHand}, {"lpc_siteforearm", .SiteForeArm},
                    {"lpc_siteantecubital", .SiteAntecubital}, {"lpc_siteupperarm", .SiteUpperArm},
                    {"lpc_sitefoot", .SiteFoot}, {"lpc_sitescalp", .SiteScalp}, {"lpc_sitedigital", .SiteDigital},
                    {"lpc_sitethumb", .SiteThumb}, {"lpc_siteejv", .SiteEJV},
                    {"lpc_siteleftsubclavian", .SiteLeftSubclavian}, {"lpc_siteleg", .SiteLeg},
                    {"lpc_lateralityleft", .LateralityLeft}, {"lpc_lateralityright", .LateralityRight},
                    {"lpc_gaugeg14", .G14}, {"lpc_gaugeg16", .G16}, {"lpc_gaugeg18", .G18}, {"lpc_gaugeg20", .G20},
                    {"lpc_gaugeg22", .G22}, {"lpc_gaugeg24", .G24}, {"lpc_gaugeg26", .G26},
                    {"lpn_siteassessscore", .SiteAssessScore}, {"lpc_siteassessleaking", .Leaking},
                    {"lpc_siteassesspartiallyout", .PartialOut}, {"lpc_siteassesskinked", .Kinked},
                    {"lpc_siteassessaccidentremoval", .AccidentalRemoval}, {"lpn_vipscore", .VIPScore},
                    {"lpc_sitecarelineflush", .LineFlushed},
                    {"lpc_sitecaretranspdressapplied", .TransparentDressing},
                    {"lpc_sitecaredressingchanged", .DressingChanged},
                    {"lpc_sitecarecannularemoved", .CannulaRemoved},
                    {"lpc_sitecarehemostasisachieved", .HemostasisAchieved},
                    {"lpc_sitecarebandaidapplied", .BandAidApplied},
                    {"lpc_sitecaredressingdryintact", .DressingDryAndIntact},
                    {"lpc_sitecarepresurellimitspump", .PressureLimitsPumpsReset}, {"lpc_otherremarks", .Others}})
            End With
        End Function

        ''' <summary>
        ''' UserMode is passed as the performer kind and InsertedDoCode as the code, so "D" stores a
        ''' doctor code and anything else a user code.
        ''' </summary>
        Public Function SaveCentralVenousLines(ByVal Entry As CentralVenousLineDto, ByVal FormSlno As String, ByVal LcnSlno As String, ByVal FormName As String) As String
            With Entry
                Return SaveEntry("CVL", Entry, .UserMode, .InsertedDoCode, FormSlno, LcnSlno, FormName, New Object(,) {
                    {"lvc_bundlecomplhandwash", .HandWashingDone}, {"lvc_bundlecomplapprppe", .PPEUsed},
                    {"lvc_bundlecomplskinprep", .ChlorhexidineSkinPrepDone},
                    {"lvc_bundlecomplwidedrap", .WideDrapingDone},
                    {"lvc_bundlecomplallergskinprep", .AllergicChlorhexidineSkinPrep},
                    {"lvc_linetypesingle", .TypeSingleLumen}, {"lvc_linetypedouble", .TypeDoubleLumen},
                    {"lvc_linetypetripple", .TypeTrippleLumen}, {"lvc_linetypecathport", .TypePortCath},
                    {"lvc_linetypepiccline", .TypePICC}, {"lvc_linetypehickmancath", .TypeHickManCath},
                    {"lvc_linetypeumblicalvenouscath", .TypeUmblicalVenousCath},
                    {"lvc_linetypedldstraightcath", .TypeDualLumenStraight},
                    {"lvc_linetypedldcurvedcath", .TypeDualLumenCurved}, {"lvc_cathetersize", .CatheterSize},
                    {"lvc_laterallyleft", .LaterallyLeft}, {"lvc_laterallyright", .LaterallyRight},
                    {"lvc_laterallyumblical", .LaterallyUmblical}, {"lvc_sitesubclavian", .SiteSubclavian},
                    {"lvc_siteinternaljugular", .SiteInternalJugular}, {"lvc_sitefemoral", .SiteFemoral},
                    {"lvc_sitebrachial", .SiteBrachial}, {"lvc_siteumbilicus", .SiteUmbilicus},
                    {"lvc_insertionindication", .InsertIndication},
                    {"lvc_siteassessnormal", .SiteAssesNormalCleanIntact},
                    {"lvc_siteassessredness", .SiteAssesRedness}, {"lvc_siteassessleaking", .SiteAssesLeaking},
                    {"lvc_siteassessoozing", .SiteAssesOozing},
                    {"lvc_siteassessbackflowabsence", .SiteAssesBackFlowAbsent},
                    {"lvc_siteassessdressingdry", .SiteAssesDressingDryIntact},
                    {"lvc_siteassessswelling", .SiteAssesSwelling},
                    {"lvc_siteassesspartiallyout", .SiteAssesPartialOut}, {"lvc_siteassesskinked", .SiteAssesKinked},
                    {"lvc_siteassessaccidentalremvl", .SiteAssesAccidentalRemoval},
                    {"lvc_sitecarelinesecured", .LineSecured}, {"lvc_sitecaresitecleaned", .SiteCleaned},
                    {"lvc_sitecaretranspdressapllied", .TransparentDressing},
                    {"lvc_sitecarepressurebagivfluid", .PressureBagConnected},
                    {"lvc_sitecaredressingchanged", .DressingChanged}, {"lvc_sitecarelineremoved", .LineRemoved},
                    {"lvc_sitecarehemostasisachieved", .HemostasisAchieved},
                    {"lvc_sitecaredressingapplied", .DressingApplied},
                    {"lvc_sitecarebiopetchapplied", .BiopetchApplied}, {"lvc_otherremarks", .Others}})
            End With
        End Function

        ''' <summary>
        ''' Property and column names differ here: LaterallyRight is saved as lac_lateralityright
        ''' and DorsalisPedis as lac_sitedorsalispedis.
        ''' </summary>
        Public Function SaveArterialLine(ByVal Entry As ArterialLineDto, ByVal FormSlno As String, ByVal LcnSlno As String, ByVal FormName As String) As String
            With Entry
                Return SaveEntry("AL", Entry, .UserMode, .InsertedDoCode, FormSlno, LcnSlno, FormName, New Object(,) {
                    {"lac_linetype", .LineType}, {"lac_lateralityright", .LaterallyRight},
                    {"lac_lateralityleft", .LaterallyLeft}, {"lac_lateralityumbilical", .LaterallyUmbilical},
                    {"lac_siteradial", .SiteRadial}, {"lac_sitefemoral", .SiteFemoral},
                    {"lac_siteumbilicus", .SiteUmbilicus}, {"lac_sitebrachial", .SiteBrachial},
                    {"lac_sitedorsalispedis", .DorsalisPedis}, {"lac_insertionindication", .InsertIndication},
                    {"lac_siteassessnormal", .SiteAssesNormalCleanIntact},
                    {"lac_siteassessredness", .SiteAssesRedness}, {"lac_siteassessleaking", .SiteAssesLeaking},
                    {"lac_siteassessoozing", .SiteAssesOozing},
                    {"lac_siteassessbackflowabsence", .SiteAssesBackFlowAbsent},
                    {"lac_siteassessdryintactdress", .SiteAssesDressingDryIntact},
                    {"lac_siteassessswelling", .SiteAssesSwelling},
                    {"lac_siteassesspartiallyout", .SiteAssesPartialOut}, {"lac_siteassesskinked", .SiteAssesKinked},
                    {"lac_siteassessaccidenlremoval", .SiteAssesAccidentalRemoval},
                    {"lac_sitecarelinesecured", .LineSecured}, {"lac_sitecaresitecleaned", .SiteCleaned},
                    {"lac_sitecaretranspdressapplied", .TransparentDressing},
                    {"lac_sitecareintermittentflush", .IntermittentFlushing},
                    {"lac_sitecarepressurebagivfluid", .PressureBagConnected},
                    {"lac_sitecaredressingchanged", .DressingChanged}, {"lac_sitecarelineremoved", .LineRemoved},
                    {"lac_sitecarehemostasisachieved", .HemostasisAchieved},
                    {"lac_sitecaredressingapplied", .DressingApplied}, {"lac_otherremarks", .Others}})
            End With
        End Function

        ''' <summary>
        ''' Every column here starts with lnc_, so all values are stored as text with doubled quotes
        ''' undone.
        ''' </summary>
        Public Function SaveNasoOrogastricTube(ByVal Entry As NasoOrogastricTubeDto, ByVal FormSlno As String, ByVal LcnSlno As String, ByVal FormName As String) As String
            With Entry
                Return SaveEntry("NOT", Entry, .UserMode, .InsertedDoCode, FormSlno, LcnSlno, FormName, New Object(,) {
                    {"lnc_size5f", .Size5F}, {"lnc_size6f", .Size6F}, {"lnc_size8f", .Size8F},
                    {"lnc_size10f", .Size10F}, {"lnc_size12f", .Size12F}, {"lnc_size14f", .Size14F},
                    {"lnc_size16f", .Size16F}, {"lnc_size18f", .Size18F},
                    {"lnc_insertedthrughrightnostril", .RightNostril},
                    {"lnc_insertedthrughleftnostril", .LeftNostril},
                    {"lnc_insertedthrughoralactivity", .OralActivity}, {"lnc_tubeplaceintact", .IntactPatent},
                    {"lnc_tubeplacestomach", .PlacedInStomach}, {"lnc_tubeplacekinked", .Kinked},
                    {"lnc_tubeplaceocclusion", .Occlusion}, {"lnc_tubeplacedislodged", .Dislodged},
                    {"lnc_tubeplaceaccidentalremoval", .AccidentalRemoval},
                    {"lnc_confirmationaspiration", .Confirm_Aspiration},
                    {"lnc_confirmationascultation", .Confirm_Ascultation}, {"lnc_confirmationxray", .Confirm_Xray},
                    {"lnc_careflushed", .Flushed}, {"lnc_caresecured", .Secured},
                    {"lnc_carecontinuousdrainage", .ContinuousDrainage},
                    {"lnc_careadhesivechanged", .AdhesiveChanged}, {"lnc_careremoved", .Removed},
                    {"lnc_otherremarks", .Others}})
            End With
        End Function

        ''' <summary>
        ''' All luc_ columns are text, so sizes such as Size24F are saved as given without a number
        ''' check.
        ''' </summary>
        Public Function SaveUrinaryCathetral(ByVal Entry As UrinaryCathetralDto, ByVal FormSlno As String, ByVal LcnSlno As String, ByVal FormName As String) As String
            With Entry
                Return SaveEntry("UC", Entry, .UserMode, .InsertedDoCode, FormSlno, LcnSlno, FormName, New Object(,) {
                    {"luc_size5f", .Size5F}, {"luc_size6f", .Size6F}, {"luc_size8f", .Size8F},
                    {"luc_size10f", .Size10F}, {"luc_size12f", .Size12F}, {"luc_size14f", .Size14F},
                    {"luc_size16f", .Size16F}, {"luc_size18f", .Size18F}, {"luc_size20f", .Size20F},
                    {"luc_size22f", .Size22F}, {"luc_size24f", .Size24F}, {"luc_cathetertypefoley", .Type_Foleys},
                    {"luc_cathetertypesilicon", .Type_Silicon}, {"luc_cathetertypesiliconcoated", .Type_SiliconCoat},
                    {"luc_cathetertypeplainrubber", .Type_Rubber}, {"luc_lumensingle", .Lumen_Single},
                    {"luc_lumendouble", .Lumen_Double}, {"luc_lumentriple", .Lumen_Triple},
                    {"luc_carestrictaseptictechnique", .AsepticTechniq}, {"luc_careimmediatedrain", .ImmediateDrain},
                    {"luc_caresecured", .SecuredCatheter}, {"luc_carecontinuousdrainbag", .ContinuousDrainage},
                    {"luc_carehangedbladder", .HangedBlwLvl}, {"luc_carecatheter", .CatheterCare},
                    {"luc_careperineal", .PerinealCare}, {"luc_carecathremoved", .RemovedCatheter},
                    {"luc_carebladderirrigation", .BladderIrrigation}, {"luc_careclamped", .Clamped},
                    {"luc_careurinedrain", .DrainOfUrine}, {"luc_removalreasondrorder", .DocOrder},
                    {"luc_removalreasonptrefused", .Refused}, {"luc_removalreasontubeocclusion", .TubeOcclusion},
                    {"luc_removalreasonstrictiomontr", .MonitoringStopped},
                    {"luc_removalreasonduechange", .DueForChange},
                    {"luc_removalreasonaccidtlremvl", .AccidentalRmvl},
                    {"luc_removalreasonremvdbfpostop", .RemovedBefore48hrs}, {"luc_otherremarks", .Others}})
            End With
        End Function

        ''' <summary>
        ''' TubeDrainType is saved as ldc_draintubetype, the column the history shows as this kind's
        ''' Type, and Other goes to ldc_otherremarks.
        ''' </summary>
        Public Function SaveDrainsTubes(ByVal Entry As DrainsTubesDto, ByVal FormSlno As String, ByVal LcnSlno As String, ByVal FormName As String) As String
            With Entry
                Return SaveEntry("DT", Entry, .UserMode, .InsertedDoCode, FormSlno, LcnSlno, FormName, New Object(,) {
                    {"ldc_draintubetype", .TubeDrainType}, {"ldc_draintubeassessintact", .IntactPatent},
                    {"ldc_draintubeassesskinked", .Kinked}, {"ldc_draintubeassessoccluded", .Occluded},
                    {"ldc_draintubeassessdislodged", .Dislodged}, {"ldc_draintubeassessadequate", .DrainingAdequate},
                    {"ldc_draintubeassessnotdraining", .NotDraining},
                    {"ldc_draintubeassessincreased", .IncreasedDrain},
                    {"ldc_draintubeassessoscillating", .Oscillating}, {"ldc_draintubeassesstidaling", .Tidaling},
                    {"ldc_draintubeassessleaking", .Leaking}, {"ldc_draintubeassessacciremvl", .AccidentalRemoval},
                    {"ldc_draincolorbloody", .Color_Bloody}, {"ldc_draincolorbloodtinged", .Color_BloodTinged},
                    {"ldc_gaugeserous", .Gauge_Serous}, {"ldc_gaugeserosaguinous", .Gauge_Serosaguinous},
                    {"ldc_gaugestrawcoloured", .Gauge_StrawColoured}, {"ldc_gaugeclearfluid", .Gauge_ClearFluid},
                    {"ldc_gaugecloudy", .Gauge_Cloudy}, {"ldc_gaugeyellow", .Gauge_Yellow},
                    {"ldc_careflushed", .Flushed}, {"ldc_caresecured", .Secured},
                    {"ldc_carecontinuousdrain", .ContinuousDrainage}, {"ldc_careadhesivechanged", .AdhesiveChanged},
                    {"ldc_careremoved", .Removed}, {"ldc_otherremarks", .Other}})
            End With
        End Function

        ''' <summary>
        ''' Details, not an Others property, is saved as lec_otherremarks; the remaining lec_
        ''' columns are all stored as text.
        ''' </summary>
        Public Function SaveEndotrachealTubeCare(ByVal Entry As EndotrachealTubeCareDto, ByVal FormSlno As String, ByVal LcnSlno As String, ByVal FormName As String) As String
            With Entry
                Return SaveEntry("ETC", Entry, .UserMode, .InsertedDoCode, FormSlno, LcnSlno, FormName, New Object(,) {
                    {"lec_readinesssedated", .Sedated}, {"lec_readinessappropriate", .Accessories},
                    {"lec_readinesssuction", .Suction}, {"lec_readinessambuconnected", .AmbuConnOxygen},
                    {"lec_readinessventilatorstandby", .VentilatorStandBy}, {"lec_readinessna", .NotApplicable},
                    {"lec_insertionindication", .InsertIndication}, {"lec_insertionsiteoral", .Site_Oral},
                    {"lec_insertionsitenasal", .Site_Nasal}, {"lec_insertionsitecuffed", .Site_Cuffed},
                    {"lec_insertionsiteuncuffed", .Site_Uncuffed}, {"lec_size", .Size}, {"lec_liplevel", .LipLevel},
                    {"lec_placeconfirmedauscultation", .Auscultation}, {"lec_placeconfirmedbychestxray", .ChestXray},
                    {"lec_placeconfirmedcapnography", .Capnography},
                    {"lec_placeconfirmedbilatchestmv", .BilateralChestMvmt},
                    {"lec_placeconfirmedo2saturation", .O2Saturation}, {"lec_caretubesecured", .TubeSecured},
                    {"lec_caresuctioned", .Suctioned}, {"lec_careventilatorconnected", .Ventilator},
                    {"lec_careoralcare", .OralCare}, {"lec_caresubglotticsuction", .SubglotticSuction},
                    {"lec_carecuffdeflated", .CuffDeflated}, {"lec_careoropharyngealsuction", .OropharyngealSuction},
                    {"lec_careo2byfacemask", .O2byFaceMask}, {"lec_carefowlerposition", .FowlerPosition},
                    {"lec_vapbundlebedelevation", .HeadOfBedElevation}, {"lec_vapbundlemouthwash", .MouthWash},
                    {"lec_vapbundledailysedation", .DailySedation},
                    {"lec_vapbundleprotonpump", .ProtonPumpInhibitors},
                    {"lec_vapbundlh2receptore", .H2ReceptorAntagonist}, {"lec_vapbundleantacid", .Antacid},
                    {"lec_vapbundlelowmolecularwt", .LowMolecularWeight},
                    {"lec_vapbundleunfractionheparin", .UnfractionatedHeparin},
                    {"lec_vapbundleothrbloodthinners", .OtherBloodThinners},
                    {"lec_vapbundletedapplied", .TEDApplied}, {"lec_vapbundledvtpump", .DVTPump},
                    {"lec_vapbundlefrequentposchange", .FrqntPositionChange},
                    {"lec_vapbundlena", .VAP_NotApplicable}, {"lec_otherremarks", .Details},
                    {"lec_removalreasonspndbreathing", .SpontaneousBreathing},
                    {"lec_removalreasonaccidtlremvl", .AccidentalRmvl},
                    {"lec_removalreasonrplcewithtube", .tracheostomyTube},
                    {"lec_removalreasonna", .ReasonNotApplicable}})
            End With
        End Function
        ''' <summary>
        ''' Saves one entry: with FormSlno it updates that entry, without it inserts one, first creating
        ''' the line when there is no LcnSlno. Returns "" when saved, else the error's message.
        ''' </summary>
        Private Function SaveEntry(ByVal NodeValue As String, ByVal Entry As LinesAndTubesEntryDto, ByVal PerformedBy As String, ByVal PerformerCode As String,
                                   ByVal FormSlno As String, ByVal LcnSlno As String, ByVal FormName As String, ByVal Fields(,) As Object) As String
            ' Looked up before the Try, so an unknown NodeValue throws KeyNotFoundException to the
            ' caller instead of coming back as a message.
            Dim t As String = Kinds(NodeValue)(0), p As String = Kinds(NodeValue)(1)
            Try
                ' The seven columns every kind shares, keyed by column name so each key can double
                ' as its parameter name. CObj keeps the date branch typed Object: without it If
                ' would type the result as DateTime and turn Nothing into DateTime.MinValue
                ' instead of no value. Exactly one performer column gets the code: PerformedBy "D"
                ' fills L?C_PERFORMDOCODE, any other value L?C_PERFORMUSCODE.
                Dim values As New Dictionary(Of String, Object) From {
                    {p & "c_activity", Entry.Activity},
                    {p & "d_activitydate", If(Entry.DateRqd = "Y", CObj(Entry.ActivityDate), Nothing)},
                    {p & "c_performedby", PerformedBy},
                    {p & "c_performdocode", If(PerformedBy = "D", PerformerCode, Nothing)},
                    {p & "c_performuscode", If(PerformedBy = "D", Nothing, PerformerCode)},
                    {p & "n_insertionslno", DataAccess.ToKey(Entry.SlnoInsertion)},
                    {p & "c_bedcode", Entry.BedCode}}
                ' GetUpperBound(0) is the last row index, so the peripheral array's 35 rows run i
                ' from 0 to 34; a column repeating one already in values makes Add throw, which
                ' ends in the Catch with nothing saved.
                For i As Integer = 0 To Fields.GetUpperBound(0)
                    ' The page doubles quotes as for SQL literals; values go as parameters here, so the
                    ' text is stored as typed. Number columns (L?N_) take an empty text as no value.
                    Dim value As String = If(CStr(Fields(i, 1)), "").Replace("''", "'")
                    ' The third character of the column name picks the path: "lpn_vipscore" has
                    ' 'n' and is parsed, "lpc_siteleg" has 'c' and stays text.
                    If Fields(i, 0).ToString()(2) = "n"c Then
                        ' Trim only decides emptiness, so "  " gives no value; CDec uses the
                        ' current culture, "4" becomes 4, and non-numeric text throws
                        ' InvalidCastException into the Catch.
                        values.Add(Fields(i, 0), If(value.Trim() = "", Nothing, CObj(CDec(value))))
                    Else
                        values.Add(Fields(i, 0), value)
                    End If
                Next
                ' One connection and one transaction cover both the new ltc_line row and the
                ' entry, so when the entry fails the Using disposes the uncommitted transaction
                ' and no line is left without its entry.
                Using con As NpgsqlConnection = DataAccess.Open(), tran As NpgsqlTransaction = con.BeginTransaction()
                    Dim cmd As New NpgsqlCommand("", con, tran)
                    ' In VB, Nothing compares equal to "", so a Nothing FormSlno takes the insert
                    ' path just like an empty one.
                    If FormSlno <> "" Then
                        ' Each column is set from the parameter of the same name, e.g.
                        ' lpc_activity = @lpc_activity; LcnSlno is not used on this path, and the
                        ' line, recorder code and serial stay as they were.
                        cmd.CommandText = "UPDATE " & t & " SET " & String.Join(", ", values.Keys.Select(Function(c) c & " = @" & c)) & " WHERE " & p & "n_slno = @formslno"
                        ' ToKey makes the serial an Integer; non-numeric text throws and lands in
                        ' the Catch.
                        cmd.Parameters.AddWithValue("formslno", DataAccess.ToKey(FormSlno))
                    Else
                        ' A Nothing or empty LcnSlno marks a first entry: the line row is created
                        ' first so the entry can refer to it.
                        If LcnSlno = "" Then
                            ' RETURNING hands back the serial the database gave the new line, read
                            ' by ExecuteScalar below.
                            Dim lineCmd As New NpgsqlCommand("INSERT INTO ltc_line (lcn_node, lcn_formname, lcn_ptno, lcn_ipno, lcn_docode, lcn_uscode) VALUES (@p0, @p1, @p2, @p3, @p4, @p5) RETURNING lcn_slno", con, tran)
                            ' AddParameters binds @p0 to @p5 in order, Nothing becoming DBNull.
                            DataAccess.AddParameters(lineCmd, NodeValue, FormName, Entry.PatNo, Entry.IpNo, Entry.DoCode, Entry.UsCode)
                            LcnSlno = lineCmd.ExecuteScalar().ToString()
                        End If
                        ' Added only on insert, so an update never moves an entry to another line
                        ' or changes who recorded it.
                        values.Add("lcn_slno", DataAccess.ToKey(LcnSlno))
                        values.Add(p & "c_uscode", Entry.UsCode)
                        ' Column list and @-names are both built from values.Keys, and parameters
                        ' are bound by name, so each column receives its own value whatever the
                        ' key order.
                        cmd.CommandText = "INSERT INTO " & t & " (" & String.Join(", ", values.Keys) & ") VALUES (" & String.Join(", ", values.Keys.Select(Function(c) "@" & c)) & ")"
                    End If
                    For Each value As KeyValuePair(Of String, Object) In values
                        ' Nothing becomes DBNull.Value; AddWithValue infers the database type from
                        ' each value's .NET type, so a Decimal goes as numeric and a String as
                        ' text.
                        cmd.Parameters.AddWithValue(value.Key, If(value.Value, DBNull.Value))
                    Next
                    cmd.ExecuteNonQuery()
                    ' Reached only when the statement succeeded; an exception skips it and the
                    ' disposed transaction is rolled back.
                    tran.Commit()
                End Using
                ' An empty text is the success signal; any non-empty result means the save failed.
                Return ""
            Catch ex As Exception
                ' Failures are not rethrown: the exception goes to GenFunction.AddToLogFile with
                ' the node key and Entry.UsCode, and its message is returned in place of "".
                GenFunction.AddToLogFile("Method Name : SaveEntry (" & NodeValue & ") , Exception Name: " & ex.Message, ex, Entry.UsCode, "LinesAndTubesCareBLL")
                Return ex.Message
            End Try
        End Function

    End Class

End Namespace
