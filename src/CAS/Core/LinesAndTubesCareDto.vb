Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' What every lines and tubes entry carries, whichever kind it is.
    ''' </summary>
    Public MustInherit Class LinesAndTubesEntryDto
        Public Property Activity As String
        ''' <summary>
        ''' Saved to L?D_ACTIVITYDATE only when DateRqd is "Y"; in every other case the column gets
        ''' no value, so the DateTime default held here is not written for those entries.
        ''' </summary>
        Public Property ActivityDate As DateTime
        ''' <summary>
        ''' Compared with "Y" exactly and case-sensitively, so "y", "" or Nothing all leave the
        ''' activity date empty.
        ''' </summary>
        Public Property DateRqd As String
        ''' <summary>
        ''' Written only into ltc_line.lcn_ptno, and only when SaveEntry creates a new line (no
        ''' FormSlno and no LcnSlno); an update or a further entry on an existing line never stores
        ''' it, and the same holds for IpNo and DoCode.
        ''' </summary>
        Public Property PatNo As String
        ''' <summary>
        ''' Stored as lcn_uscode of a newly created line and as L?C_USCODE of every inserted entry,
        ''' but left unchanged by an update; it is also passed with the log record when a save
        ''' fails.
        ''' </summary>
        Public Property UsCode As String
        Public Property IpNo As String
        ''' <summary>
        ''' Goes only to lcn_docode of a new line; the performer code saved with the entry comes
        ''' from the subclass's own field.
        ''' </summary>
        Public Property DoCode As String
        ''' <summary>
        ''' Turned into L?N_INSERTIONSLNO by DataAccess.ToKey: blank or Nothing gives no value, "12"
        ''' gives 12, and text that CInt cannot convert throws, which SaveEntry catches and returns
        ''' as the message with nothing saved.
        ''' </summary>
        Public Property SlnoInsertion As String
        ''' <summary>
        ''' Written to L?C_BEDCODE as given, on both insert and update.
        ''' </summary>
        Public Property BedCode As String
    End Class

    ''' <summary>One peripheral line entry, as the page's save method fills it.</summary>
    Public Class LinesAndTubesCareDto
        Inherits LinesAndTubesEntryDto

        ''' <summary>
        ''' SavePeripheralLines passes "N" as the performer kind, so this code always lands in
        ''' lpc_performuscode and lpc_performdocode stays empty; GetEntry joins it to app_user to
        ''' return NR_NAME and PerformBy.
        ''' </summary>
        Public Property PerformUsCode As String
        ''' <summary>
        ''' Each site text is stored as given; the history's Site column lists the label of every
        ''' site column holding exactly 'Y', joined by ", ", so SiteHand "Y" with SiteLeg "Y" reads
        ''' "Hand, Leg" and any other value is left out.
        ''' </summary>
        Public Property SiteHand As String
        Public Property SiteForeArm As String
        Public Property SiteAntecubital As String
        Public Property SiteUpperArm As String
        Public Property SiteFoot As String
        Public Property SiteScalp As String
        Public Property SiteDigital As String
        Public Property SiteThumb As String
        Public Property SiteEJV As String
        Public Property SiteLeftSubclavian As String
        Public Property SiteLeg As String
        ''' <summary>
        ''' Laterality is saved to lpc_lateralityleft and lpc_lateralityright but is not part of the
        ''' history's Site text.
        ''' </summary>
        Public Property LateralityLeft As String
        Public Property LateralityRight As String
        ''' <summary>
        ''' G14 to G26 are saved unchanged to the text columns lpc_gaugeg14 to lpc_gaugeg26.
        ''' </summary>
        Public Property G14 As String
        Public Property G16 As String
        Public Property G18 As String
        Public Property G20 As String
        Public Property G22 As String
        Public Property G24 As String
        Public Property G26 As String
        ''' <summary>
        ''' Saved to the number column lpn_siteassessscore: blank or Nothing becomes no value, "3"
        ''' becomes 3 through CDec, and text that is not a number makes the whole save fail and
        ''' return the error's message. VIPScore follows the same path into lpn_vipscore.
        ''' </summary>
        Public Property SiteAssessScore As String
        ''' <summary>
        ''' Leaking through AccidentalRemoval fill the lpc_siteassess* columns, and LineFlushed
        ''' through PressureLimitsPumpsReset the lpc_sitecare* columns, all as text.
        ''' </summary>
        Public Property Leaking As String
        Public Property PartialOut As String
        Public Property Kinked As String
        Public Property AccidentalRemoval As String
        Public Property VIPScore As String
        Public Property LineFlushed As String
        Public Property TransparentDressing As String
        Public Property DressingChanged As String
        Public Property CannulaRemoved As String
        Public Property HemostasisAchieved As String
        Public Property BandAidApplied As String
        Public Property DressingDryAndIntact As String
        Public Property PressureLimitsPumpsReset As String
        ''' <summary>
        ''' Saved to lpc_otherremarks; like every text field, a doubled quote '' is turned back into
        ''' one before storing, so "pt''s line" is saved as "pt's line".
        ''' </summary>
        Public Property Others As String
    End Class

    ''' <summary>One central venous line entry, as the page's save method fills it.</summary>
    Public Class CentralVenousLineDto
        Inherits LinesAndTubesEntryDto

        ''' <summary>
        ''' With UserMode "D" this code goes to lvc_performdocode, which GetEntry joins to doctor
        ''' for doc_name and InsertBy; any other UserMode, Nothing included, puts it in
        ''' lvc_performuscode instead. The same rule holds for every kind below.
        ''' </summary>
        Public Property InsertedDoCode As String
        ''' <summary>
        ''' Stored as lvc_performedby; only the exact value "D" is treated as a doctor.
        ''' </summary>
        Public Property UserMode As String
        ''' <summary>
        ''' HandWashingDone through AllergicChlorhexidineSkinPrep are saved to the lvc_bundlecompl*
        ''' columns.
        ''' </summary>
        Public Property HandWashingDone As String
        Public Property PPEUsed As String
        Public Property ChlorhexidineSkinPrepDone As String
        Public Property WideDrapingDone As String
        Public Property AllergicChlorhexidineSkinPrep As String
        ''' <summary>
        ''' The lumen and catheter type flags are saved to lvc_linetype* columns; the history's Type
        ''' column is always empty for this kind.
        ''' </summary>
        Public Property TypeSingleLumen As String
        Public Property TypeDoubleLumen As String
        Public Property TypeTrippleLumen As String
        Public Property TypePortCath As String
        Public Property TypePICC As String
        Public Property TypeHickManCath As String
        Public Property TypeUmblicalVenousCath As String
        Public Property TypeDualLumenStraight As String
        Public Property TypeDualLumenCurved As String
        ''' <summary>
        ''' Saved to the text column lvc_cathetersize, so no number check is made on it.
        ''' </summary>
        Public Property CatheterSize As String
        Public Property LaterallyLeft As String
        Public Property LaterallyRight As String
        Public Property LaterallyUmblical As String
        ''' <summary>
        ''' These five site columns make up the history's Site text, labelled Subclavian, Internal
        ''' jugular, Femoral, Brachial and Umbilicus for each one holding 'Y'.
        ''' </summary>
        Public Property SiteSubclavian As String
        Public Property SiteInternalJugular As String
        Public Property SiteFemoral As String
        Public Property SiteBrachial As String
        Public Property SiteUmbilicus As String
        Public Property InsertIndication As String
        ''' <summary>
        ''' SiteAsses* fields go to lvc_siteassess* columns and LineSecured through BiopetchApplied
        ''' to lvc_sitecare* columns, with Others in lvc_otherremarks.
        ''' </summary>
        Public Property SiteAssesNormalCleanIntact As String
        Public Property SiteAssesRedness As String
        Public Property SiteAssesLeaking As String
        Public Property SiteAssesOozing As String
        Public Property SiteAssesBackFlowAbsent As String
        Public Property SiteAssesDressingDryIntact As String
        Public Property SiteAssesSwelling As String
        Public Property SiteAssesPartialOut As String
        Public Property SiteAssesKinked As String
        Public Property SiteAssesAccidentalRemoval As String
        Public Property LineSecured As String
        Public Property SiteCleaned As String
        Public Property TransparentDressing As String
        Public Property PressureBagConnected As String
        Public Property DressingChanged As String
        Public Property LineRemoved As String
        Public Property HemostasisAchieved As String
        Public Property DressingApplied As String
        Public Property BiopetchApplied As String
        Public Property Others As String
    End Class

    ''' <summary>One arterial line entry, as the page's save method fills it.</summary>
    Public Class ArterialLineDto
        Inherits LinesAndTubesEntryDto

        Public Property InsertedDoCode As String
        Public Property UserMode As String
        ''' <summary>
        ''' Saved to lac_linetype as text; the history's Type column is always empty for arterial
        ''' lines.
        ''' </summary>
        Public Property LineType As String
        ''' <summary>
        ''' The Laterally* fields are saved to the lac_laterality* columns.
        ''' </summary>
        Public Property LaterallyRight As String
        Public Property LaterallyLeft As String
        Public Property LaterallyUmbilical As String
        ''' <summary>
        ''' The four Site* fields and DorsalisPedis form the history's Site text, labelled Radial,
        ''' Femoral, Umbilicus, Brachial and Dorsalis pedis.
        ''' </summary>
        Public Property SiteRadial As String
        Public Property SiteFemoral As String
        Public Property SiteUmbilicus As String
        Public Property SiteBrachial As String
        Public Property DorsalisPedis As String
        Public Property InsertIndication As String
        Public Property SiteAssesNormalCleanIntact As String
        Public Property SiteAssesRedness As String
        Public Property SiteAssesLeaking As String
        Public Property SiteAssesOozing As String
        Public Property SiteAssesBackFlowAbsent As String
        Public Property SiteAssesDressingDryIntact As String
        Public Property SiteAssesSwelling As String
        Public Property SiteAssesPartialOut As String
        Public Property SiteAssesKinked As String
        Public Property SiteAssesAccidentalRemoval As String
        Public Property LineSecured As String
        Public Property SiteCleaned As String
        Public Property TransparentDressing As String
        Public Property IntermittentFlushing As String
        Public Property PressureBagConnected As String
        Public Property DressingChanged As String
        Public Property LineRemoved As String
        Public Property HemostasisAchieved As String
        Public Property DressingApplied As String
        Public Property Others As String
    End Class

    ''' <summary>One naso/orogastric tube entry, as the page's save method fills it.</summary>
    Public Class NasoOrogastricTubeDto
        Inherits LinesAndTubesEntryDto

        Public Property InsertedDoCode As String
        Public Property UserMode As String
        ''' <summary>
        ''' Size5F to Size18F are saved to the text columns lnc_size5f to lnc_size18f.
        ''' </summary>
        Public Property Size5F As String
        Public Property Size6F As String
        Public Property Size8F As String
        Public Property Size10F As String
        Public Property Size12F As String
        Public Property Size14F As String
        Public Property Size16F As String
        Public Property Size18F As String
        ''' <summary>
        ''' RightNostril, LeftNostril and OralActivity form the history's Site text, labelled Right
        ''' nostril, Left nostril and Oral; the Type column is empty for this kind.
        ''' </summary>
        Public Property RightNostril As String
        Public Property LeftNostril As String
        Public Property OralActivity As String
        Public Property IntactPatent As String
        Public Property PlacedInStomach As String
        Public Property Kinked As String
        Public Property Occlusion As String
        Public Property Dislodged As String
        Public Property AccidentalRemoval As String
        ''' <summary>
        ''' The Confirm_* fields go to the lnc_confirmation* columns.
        ''' </summary>
        Public Property Confirm_Aspiration As String
        Public Property Confirm_Ascultation As String
        Public Property Confirm_Xray As String
        Public Property Flushed As String
        Public Property Secured As String
        Public Property ContinuousDrainage As String
        Public Property AdhesiveChanged As String
        Public Property Removed As String
        Public Property Others As String
    End Class

    ''' <summary>One urinary cathetral entry, as the page's save method fills it.</summary>
    Public Class UrinaryCathetralDto
        Inherits LinesAndTubesEntryDto

        Public Property InsertedDoCode As String
        Public Property UserMode As String
        ''' <summary>
        ''' Size5F to Size24F are saved to the text columns luc_size5f to luc_size24f.
        ''' </summary>
        Public Property Size5F As String
        Public Property Size6F As String
        Public Property Size8F As String
        Public Property Size10F As String
        Public Property Size12F As String
        Public Property Size14F As String
        Public Property Size16F As String
        Public Property Size18F As String
        Public Property Size20F As String
        Public Property Size22F As String
        Public Property Size24F As String
        ''' <summary>
        ''' The four Type_* fields make up the history's Type text (Foley’s catheter, Silicon,
        ''' Silicon coated, Plain rubber catheter, for each one holding 'Y'), while the Site column
        ''' is empty for this kind.
        ''' </summary>
        Public Property Type_Foleys As String
        Public Property Type_Silicon As String
        Public Property Type_SiliconCoat As String
        Public Property Type_Rubber As String
        Public Property Lumen_Single As String
        Public Property Lumen_Double As String
        Public Property Lumen_Triple As String
        Public Property AsepticTechniq As String
        Public Property ImmediateDrain As String
        Public Property SecuredCatheter As String
        Public Property ContinuousDrainage As String
        Public Property HangedBlwLvl As String
        Public Property CatheterCare As String
        Public Property PerinealCare As String
        Public Property RemovedCatheter As String
        Public Property BladderIrrigation As String
        Public Property Clamped As String
        Public Property DrainOfUrine As String
        ''' <summary>
        ''' DocOrder through RemovedBefore48hrs are saved to the luc_removalreason* columns.
        ''' </summary>
        Public Property DocOrder As String
        Public Property Refused As String
        Public Property TubeOcclusion As String
        Public Property MonitoringStopped As String
        Public Property DueForChange As String
        Public Property AccidentalRmvl As String
        Public Property RemovedBefore48hrs As String
        Public Property Others As String
    End Class

    ''' <summary>One drain or tube entry, as the page's save method fills it.</summary>
    Public Class DrainsTubesDto
        Inherits LinesAndTubesEntryDto

        Public Property InsertedDoCode As String
        Public Property UserMode As String
        ''' <summary>
        ''' Saved to ldc_draintubetype and shown unchanged as the history's Type; the Site column is
        ''' empty for this kind.
        ''' </summary>
        Public Property TubeDrainType As String
        Public Property IntactPatent As String
        Public Property Kinked As String
        Public Property Occluded As String
        Public Property Dislodged As String
        Public Property DrainingAdequate As String
        Public Property NotDraining As String
        Public Property IncreasedDrain As String
        Public Property Oscillating As String
        Public Property Tidaling As String
        Public Property Leaking As String
        Public Property AccidentalRemoval As String
        ''' <summary>
        ''' Color_* go to ldc_draincolor* and Gauge_* to ldc_gauge* columns.
        ''' </summary>
        Public Property Color_Bloody As String
        Public Property Color_BloodTinged As String
        Public Property Gauge_Serous As String
        Public Property Gauge_Serosaguinous As String
        Public Property Gauge_StrawColoured As String
        Public Property Gauge_ClearFluid As String
        Public Property Gauge_Cloudy As String
        Public Property Gauge_Yellow As String
        Public Property Flushed As String
        Public Property Secured As String
        Public Property ContinuousDrainage As String
        Public Property AdhesiveChanged As String
        Public Property Removed As String
        ''' <summary>
        ''' Named Other here, not Others; it is saved to ldc_otherremarks.
        ''' </summary>
        Public Property Other As String
    End Class

    ''' <summary>One endotracheal tube care entry, as the page's save method fills it.</summary>
    Public Class EndotrachealTubeCareDto
        Inherits LinesAndTubesEntryDto

        Public Property InsertedDoCode As String
        Public Property UserMode As String
        ''' <summary>
        ''' Sedated through NotApplicable are saved to the lec_readiness* columns, NotApplicable as
        ''' lec_readinessna.
        ''' </summary>
        Public Property Sedated As String
        Public Property Accessories As String
        Public Property Suction As String
        Public Property AmbuConnOxygen As String
        Public Property VentilatorStandBy As String
        Public Property NotApplicable As String
        Public Property InsertIndication As String
        ''' <summary>
        ''' Site_Oral to Site_Uncuffed form the history's Site text, labelled Oral, Nasal, Cuffed
        ''' and Uncuffed; the Type column is empty for this kind.
        ''' </summary>
        Public Property Site_Oral As String
        Public Property Site_Nasal As String
        Public Property Site_Cuffed As String
        Public Property Site_Uncuffed As String
        Public Property Size As String
        Public Property LipLevel As String
        ''' <summary>
        ''' Auscultation through O2Saturation are saved to the lec_placeconfirmed* columns.
        ''' </summary>
        Public Property Auscultation As String
        Public Property ChestXray As String
        Public Property Capnography As String
        Public Property BilateralChestMvmt As String
        Public Property O2Saturation As String
        Public Property TubeSecured As String
        Public Property Suctioned As String
        Public Property Ventilator As String
        Public Property OralCare As String
        Public Property SubglotticSuction As String
        Public Property CuffDeflated As String
        Public Property OropharyngealSuction As String
        Public Property O2byFaceMask As String
        Public Property FowlerPosition As String
        ''' <summary>
        ''' HeadOfBedElevation through VAP_NotApplicable are saved to the lec_vapbundle* columns.
        ''' </summary>
        Public Property HeadOfBedElevation As String
        Public Property MouthWash As String
        Public Property DailySedation As String
        Public Property ProtonPumpInhibitors As String
        Public Property H2ReceptorAntagonist As String
        Public Property Antacid As String
        Public Property LowMolecularWeight As String
        Public Property UnfractionatedHeparin As String
        Public Property OtherBloodThinners As String
        Public Property TEDApplied As String
        Public Property DVTPump As String
        Public Property FrqntPositionChange As String
        Public Property VAP_NotApplicable As String
        ''' <summary>
        ''' This kind has no Others; Details is what SaveEndotrachealTubeCare stores in
        ''' lec_otherremarks.
        ''' </summary>
        Public Property Details As String
        ''' <summary>
        ''' SpontaneousBreathing through ReasonNotApplicable fill the lec_removalreason* columns,
        ''' tracheostomyTube as lec_removalreasonrplcewithtube.
        ''' </summary>
        Public Property SpontaneousBreathing As String
        Public Property AccidentalRmvl As String
        Public Property tracheostomyTube As String
        Public Property ReasonNotApplicable As String
    End Class

End Namespace
