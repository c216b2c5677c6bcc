Imports System.Globalization

''' <summary>
''' The seven kinds as the page's save scripts call their page methods: every key each method reads,
''' with a checkbox key, its column, and the key column of its entries.
''' </summary>
Public Class Kind
    ''' <summary>
    ''' Node is the kind's code and FormText is its display name. First is the activity code of a
    ''' line's first entry: "I" for PL and "A" for the others. Flag is a checkbox key that
    ''' FlagColumn reads back from the Get result. OthersKey is the free-text key, which is "Other"
    ''' for DT. Prefix is the first two letters of the kind's column names, such as LU in
    ''' LUC_CATHETERTYPEFOLEY.
    ''' </summary>
    Public Node, FormText, First, Flag, FlagColumn, OthersKey, Prefix As String
    ''' <summary>
    ''' Save points at the kind's shared page method. Get points at the matching BLL reader, bound
    ''' to the shared instance below.
    ''' </summary>
    Public Save As Func(Of Dictionary(Of String, String), Dictionary(Of String, String))
    Public [Get] As Func(Of String, String, DataTable)
    ''' <summary>
    ''' Keys lists the form keys that the kind's save method reads, beyond the fixed keys that
    ''' Params adds.
    ''' </summary>
    Public Keys() As String

    ''' <summary>
    ''' One instance backs every Get delegate and History, because AddressOf binds each reader to
    ''' this object.
    ''' </summary>
    Private Shared ReadOnly Bll As New Cylaza.Sysatro.CAS.Domain.LinesAndTubesCareBLL

    ''' <summary>
    ''' There are seven kinds, keyed by node code, in the same order that Nodes yields them.
    ''' </summary>
    Public Shared ReadOnly All As New Dictionary(Of String, Kind) From {
        {"PL", New Kind With {.Node = "PL", .FormText = "Peripheral Line", .First = "I", .Flag = "Site_Hand", .FlagColumn = "LPC_SITEHAND", .OthersKey = "Others", .Prefix = "LP",
            .Save = AddressOf NS_LinesAndTubesCare.SavePeripheralLine, .Get = AddressOf Bll.GetPeripheralLines,
            .Keys = Split("PerformedBy Site_Hand Site_ForeArm Site_Antecubital Site_UpperArm Site_Foot Site_Scalp Site_Digital Site_Thumb Site_EJV Site_LeftSubclavian Site_Leg Laterality_Left Laterality_Right G14 G16 G18 G20 G22 G24 G26 SiteAssessScore Leaking PartialOut Kinked AccidentalRemoval VIPScore LineFlushed TranspDressing DressingChanged CannulaRemoved HemostasisAchieved BandAidApplied DressingDryIntact PressureLimits Others")}},
        {"CVL", New Kind With {.Node = "CVL", .FormText = "Central Venous Lines", .First = "A", .Flag = "HandWashing", .FlagColumn = "LVC_BUNDLECOMPLHANDWASH", .OthersKey = "Others", .Prefix = "LV",
            .Save = AddressOf NS_LinesAndTubesCare.SaveCentralVenousLines, .Get = AddressOf Bll.GetCentralVenousLines,
            .Keys = Split("InsertedBy UserMode HandWashing PPE_Used SkinPrepDone WideDraping Allergic Type_SingleLumen Type_DoubleLumen Type_TrippleLumen Type_PortCath Type_PICC Type_HickMan Type_UmblicalVenous Type_DualLumenStraight Type_DualLumenCurved CatheterSize Laterally_Left Laterally_Right Laterally_Umblical Site_Subclavian Site_InternalJugular Site_Femoral Site_Brachial Site_Umbilicus Indication SiteAsses_NormCleanIntact SiteAsses_Redness SiteAsses_Leaking SiteAsses_Oozing SiteAsses_AbsenceBackFlow SiteAsses_DressDryIntact SiteAsses_Swelling SiteAsses_PartialOut SiteAsses_Kinked SiteAsses_AccidentalRmv LineSecured SiteCleaned TransparentDressing PressureBag DressingChanged LineRemoved Hemostasis DressingApplied BiopetchApplied Others")}},
        {"AL", New Kind With {.Node = "AL", .FormText = "Arterial Line", .First = "A", .Flag = "Site_Radial", .FlagColumn = "LAC_SITERADIAL", .OthersKey = "Others", .Prefix = "LA",
            .Save = AddressOf NS_LinesAndTubesCare.SaveArterialLines, .Get = AddressOf Bll.GetArterialLine,
            .Keys = Split("InsertedBy UserMode LineType Laterality_Right Laterality_Left Laterality_Umbilical Site_Radial Site_Femoral Site_Umbilicus Site_Brachial Site_DorsalisPedis Indication SiteAsses_NormCleanIntact SiteAsses_Redness SiteAsses_Leaking SiteAsses_Oozing SiteAsses_AbsenceBackFlow SiteAsses_DressDryIntact SiteAsses_Swelling SiteAsses_PartialOut SiteAsses_Kinked SiteAsses_AccidentalRmv LineSecured SiteCleaned TransparentDressing IntermittentFlushing PressureBag DressingChanged LineRemoved Hemostasis DressingApplied Others")}},
        {"NOT", New Kind With {.Node = "NOT", .FormText = "Naso/Orogastric Tube", .First = "A", .Flag = "RightNostril", .FlagColumn = "LNC_INSERTEDTHRUGHRIGHTNOSTRIL", .OthersKey = "Others", .Prefix = "LN",
            .Save = AddressOf NS_LinesAndTubesCare.SaveNasoOrogastricTube, .Get = AddressOf Bll.GetNasoOrogastricTube,
            .Keys = Split("InsertedBy UserMode Size5F Size6F Size8F Size10F Size12F Size14F Size16F Size18F RightNostril LeftNostril OralActivity IntactPatent PlacedInStomach Kinked Occlusion Dislodged AccidentalRemoval ConfirmAspiration ConfirmAscultation ConfirmXray Flushed Secured ContinuousDrainage AdhesiveChanged Removed Others")}},
        {"UC", New Kind With {.Node = "UC", .FormText = "Urinary cathetral", .First = "A", .Flag = "Type_Foley", .FlagColumn = "LUC_CATHETERTYPEFOLEY", .OthersKey = "Others", .Prefix = "LU",
            .Save = AddressOf NS_LinesAndTubesCare.SaveUrinaryCathetral, .Get = AddressOf Bll.GetUrinaryCathetral,
            .Keys = Split("InsertedBy UserMode Size5F Size6F Size8F Size10F Size12F Size14F Size16F Size18F Size20F Size22F Size24F Type_Foley Type_Silicon Type_SiliconCoat Type_Rubber Lumen_Single Lumen_Double Lumen_Triple AsepticTechniq ImmediateDrain SecuredCatheter ContinuousDrainage HangedBlwLvl CatheterCare PerinealCare RemovedCatheter BladderIrrigation Clamped DrainOfUrine DocOrder Refused TubeOcclusion MonitoringStopped DueForChange AccidentalRmvl RemovedBefore48hrs Others")}},
        {"DT", New Kind With {.Node = "DT", .FormText = "Drains/ Tubes", .First = "A", .Flag = "IntactPatent", .FlagColumn = "LDC_DRAINTUBEASSESSINTACT", .OthersKey = "Other", .Prefix = "LD",
            .Save = AddressOf NS_LinesAndTubesCare.SaveDrainsTubes, .Get = AddressOf Bll.GetDrainsTubes,
            .Keys = Split("InsertedBy UserMode TubeDrainType IntactPatent Kinked Occluded Dislodged DrainingAdequate NotDraining IncreasedDrain Oscillating Tidaling Leaking AccidentalRemoval Color_Bloody Color_BloodTinged Gauge_Serous GaugeSerosaguinous GaugeStrawColoured GaugeClearFluid GaugeCloudy GaugeYellow Flushed Secured ContinuousDrainage AdhesiveChanged Removed Other")}},
        {"ETC", New Kind With {.Node = "ETC", .FormText = "Endotracheal Tube Care", .First = "A", .Flag = "Site_Oral", .FlagColumn = "LEC_INSERTIONSITEORAL", .OthersKey = "Others", .Prefix = "LE",
            .Save = AddressOf NS_LinesAndTubesCare.SaveEndotrachealTubeCare, .Get = AddressOf Bll.GetEndotrachealTubeCare,
            .Keys = Split("InsertedBy UserMode Sedated Accessories Suction AmbuConn VentStandBy NA InsertIndication Site_Oral Site_Nasal Site_Cuffed Site_Uncuffed Size LipLevel Auscultation ChestXray Capnography BilatChestMvmt O2Saturation TubeSecured Suctioned VentConn OralCare SubglotticSuction CuffDeflated OropharyngealSuction O2ByMask FowlerPosition HBE MouthWash DailySedation ProtonPump H2Receptor Antacid LowMolecular Heparin BldThinner TED DVT FreqPosChng VAPNa Others SpondBreath AccRmvl RplceTube ReasonNa")}}}

    ''' <summary>
    ''' paramData as the kind's save script sends it: every key, checkboxes 'N', texts empty, the
    ''' entry done by the demo doctor (the nurse for PL), for a patient of the test's own.
    ''' </summary>
    Public Function Params(ByVal Patient As String, ByVal Activity As String, ByVal ActivityDate As String, Optional ByVal LcnSlno As String = "", Optional ByVal FormSlno As String = "") As Dictionary(Of String, String)
        Dim p As New Dictionary(Of String, String)
        ' Every form key starts as "N", which is an unticked checkbox.
        For Each key As String In Keys
            p(key) = "N"
        Next
        ' Text keys are blanked, with ContainsKey skipping those a kind lacks. For UC, only Others
        ' becomes empty.
        For Each key As String In {"SiteAssessScore", "VIPScore", "CatheterSize", "Indication", "LineType", "InsertIndication", "Size", "LipLevel", "TubeDrainType", OthersKey}
            If p.ContainsKey(key) Then p(key) = ""
        Next
        ' In a single-line If, both statements after the colon belong to Else. A non-PL kind
        ' therefore gets InsertedBy "D001" and UserMode "D", while PL gets only PerformedBy
        ' "N001".
        If Node = "PL" Then p("PerformedBy") = "N001" Else p("InsertedBy") = "D001" : p("UserMode") = "D"
        ' The date text is passed unchanged. Callers build it with Stamp so it matches the pattern
        ' the save methods parse, or pass blank to skip the date checks.
        p("_ActivityDate") = ActivityDate
        p("_Activity") = Activity
        ' Both serials default to empty, which is the shape of a line's first entry. Later entries
        ' pass the serials returned for that line.
        p("LcnSlno") = LcnSlno
        p("FormSlno") = FormSlno
        p("InsertionSlno") = ""
        ' FormName is the node code, for example "UC" for the urinary catheter kind.
        p("FormName") = Node
        p("PatNo") = Patient
        ' IpNo is derived from the patient number the same way History derives it, so saved rows
        ' are read back under the same admission.
        p("IpNo") = "IP" & Patient
        p("_UsCode") = "U001"
        p("_DoCode") = "D001"
        Return p
    End Function

    ''' <summary>
    ''' This produces "T" followed by the first 12 hex digits of a fresh GUID, 13 characters in all,
    ''' so each test writes to a patient no other test uses.
    ''' </summary>
    Public Shared Function NewPatient() As String
        Return "T" & Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

    Public Shared Function Stamp(ByVal Value As DateTime) As String
        ' The invariant culture fixes the AM/PM marker as "AM" or "PM", whatever the thread
        ' culture. For example, 14:30:05 becomes "02:30:05 PM".
        Return Value.ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The patient's entries of this kind, as the history lists them.</summary>
    Public Function History(ByVal Patient As String) As DataTable
        ' The window runs from two days before today through today. An entry dated outside that
        ' window is not listed.
        Return Bll.GetHistory(Node, Patient, "IP" & Patient, DateTime.Today.AddDays(-2), DateTime.Today)
    End Function

    Public Shared ReadOnly Property Nodes As IEnumerable(Of Object())
        Get
            ' Each node code is wrapped in a one-element array, giving one row per kind for
            ' parameterised tests.
            Return All.Keys.Select(Function(k) New Object() {k})
        End Get
    End Property
End Class
