using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Services.UI;
#if PRODUCTGROUP
using CYSADEX.Productgroup.Accessories;
#endif
#if PRODUCTGROUP_AIRDIFFUSER
using CYSADEX.Productgroup.AirDiffuser;
#endif
#if PRODUCTGROUP_AIRDIFFUSER_WIZARDS
using CYSADEX.Productgroup.AirDiffuser.Wizards;
#endif
#if PRODUCTGROUP_AIRDIFFUSEREXT
using CYSADEX.Productgroup.AirDiffuserExt;
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMS
using CYSADEX.Productgroup.AirWaterSystems;
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMSEXT
using CYSADEX.Productgroup.AirWaterSystemsExt;
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMS_WIZARDS
using CYSADEX.Productgroup.AirWaterSystems.Wizards;
#endif
#if PRODUCTGROUP_DISPLACEMENTFLOWDIFFUSER
using CYSADEX.Productgroup.DisplacementFlowDiffuser;
#endif
#if PRODUCTGROUP_FILTEREXT
using CYSADEX.Productgroup.FilterExt;
#endif
#if PRODUCTGROUP_FILTEREXT_DATA
using CYSADEX.Productgroup.FilterExt.Data;
#endif
#if PRODUCTGROUP_FILTEREXT
using CYSADEX.Productgroup.FilterExt.DynamicPainters;
#endif
#if PRODUCTGROUP_FIREDAMPERSEU
using CYSADEX.Productgroup.FireDampersEU;
#endif
#if PRODUCTGROUP_GENERICADAPTER
using CYSADEX.Productgroup.GenericAdapter.Module;
#endif
#if PRODUCTGROUP_JALOUSIE
using CYSADEX.Productgroup.Jalousie;
#endif
#if PRODUCTGROUP_JETNOZZLEEXT
using CYSADEX.Productgroup.JetNozzleExt;
#endif
#if PRODUCTGROUP_LABCONTROL
using CYSADEX.Productgroup.LabControl;
#endif
#if PRODUCTGROUP_LABCONTROL_ACCESSORIES
using CYSADEX.Productgroup.LabControl.Accessories;
#endif
#if PRODUCTGROUP_LABCONTROL_WIZARDS
using CYSADEX.Productgroup.LabControl.Wizards;
#endif
#if PRODUCTGROUP_NOZZLETUBE
using CYSADEX.Productgroup.NozzleTube;
#endif
#if PRODUCTGROUP_SILENCERS
using CYSADEX.Productgroup.Silencers;
#endif
#if PRODUCTGROUP_SILENCERS_DATA
using CYSADEX.Productgroup.Silencers.Data;
#endif
#if PRODUCTGROUP_SILENCERS_WIZARDS
using CYSADEX.Productgroup.Silencers.Wizards;
#endif
#if PRODUCTGROUP_SILENCERSVFC
using CYSADEX.Productgroup.SilencersVfc;
#endif
#if PRODUCTGROUP
using CYSADEX.Productgroup.Services;
#endif
#if PRODUCTGROUP_JALLEDOR_WIZARDS
using CYSADEX.Productgroup.JalleDor.Wizards;
#endif
#if PRODUCTGROUP_XAIRCONTROL_WIZARDS
using CYSADEX.Productgroup.XAirControl.Wizards;
#endif
#if PRODUCTGROUP_XCUBE
using CYSADEX.Productgroup.XCube;
using CYSADEX.Productgroup.XCube.Accessories;
#endif
using Unity;
using Unity.Injection;

namespace CYSADEX.Core.Unity.Container
{
    public static partial class CysadexContainer
    {
        /// <summary>
        /// Registers one IModuleProvider per product code or group key. Names must be unique per
        /// interface: registering the same name twice replaces the earlier mapping, so a duplicate
        /// key silently changes which provider is resolved. No lifetime manager is given, so each
        /// resolve creates a new instance.
        /// </summary>
        private static void InitializeModules(ref UnityContainer container)
        {
#if PRODUCTGROUP_GENERICADAPTER
            container.RegisterType(typeof(IModuleProvider), typeof(GenericModuleProvider), "GENERIC_ADAPTER");
#endif
#if PRODUCTGROUP_AIRDIFFUSEREXT
            container.RegisterType(typeof(IModuleProvider), typeof(AirDiffuserExtModuleProviderCache), "AirDiffuserExt");
#endif
#if PRODUCTGROUP_SILENCERS
            container.RegisterType(typeof(IModuleProvider), typeof(SilencerModuleProviderCache), "Silencers");
            container.RegisterType(typeof(IModuleProvider), typeof(SilencerModuleProviderCache), "SILENCER");
#endif
#if PRODUCTGROUP_NOZZLETUBE
            container.RegisterType(typeof(IModuleProvider), typeof(NozzleTubeModuleProviderCache), "NozzleTubeDiffuser");
#endif
#if PRODUCTGROUP_AIRDIFFUSER
            container.RegisterType(typeof(IModuleProvider), typeof(AirDiffusersModuleProviderCache), "AirDiffusers");
#endif
#if PRODUCTGROUP_LABCONTROL
            container.RegisterType(typeof(IModuleProvider), typeof(LabControlModulProviderCache), "LabControl");
#endif
#if PRODUCTGROUP_AIRDIFFUSER
            container.RegisterType(typeof(IModuleProvider), typeof(JetNozzlesModuleProviderCache), "JetNozzles");
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMS
            container.RegisterType(typeof(IModuleProvider), typeof(AirWaterSystemsModuleProviderCache), "AirWaterSystems");
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMSEXT
            container.RegisterType(typeof(IModuleProvider), typeof(AirWaterSystemsExtProviderCache), "AirWaterSystemsExt");
#endif
#if PRODUCTGROUP_DISPLACEMENTFLOWDIFFUSER
            container.RegisterType(typeof(IModuleProvider), typeof(DisplacementFlowDiffuserModuleProviderCache), "DisplacementFlowDiffuser");
#endif
#if PRODUCTGROUP_SILENCERSVFC
            container.RegisterType(typeof(IModuleProvider), typeof(SilencersVfcModuleProvider), "SilencersVfc");
#endif
#if PRODUCTGROUP_LABCONTROL_ACCESSORIES
            container.RegisterType(typeof(IModuleProvider), typeof(LabControlAccessoriesModuleProvider), "LabControlAccessories");
#endif
#if PRODUCTGROUP
            container.RegisterType(typeof(IModuleProvider), typeof(AccessoriesModuleProvider), "CommonAccessories");
            container.RegisterType(typeof(IModuleProvider), typeof(FreeProductModuleProvider), "Free");
            // The same EmptyModuleProvider type backs both "VSR" and "Empty"; only the injected
            // PlugInName tells the two resolved instances apart, so a new code reusing this type
            // needs its own PlugInName injection.
            container.RegisterType(typeof(IModuleProvider), typeof(EmptyModuleProvider), "VSR", new InjectionProperty("PlugInName", "VSR"));
            container.RegisterType(typeof(IModuleProvider), typeof(EmptyModuleProvider), "Empty", new InjectionProperty("PlugInName", "Empty"));
#endif
#if PRODUCTGROUP_XCUBE
            container.RegisterType(typeof(IModuleProvider), typeof(XCubeModuleProviderCache), "XCube");
            container.RegisterType(typeof(IModuleProvider), typeof(XCubeAccessoriesModuleProvider), "XCubeAccessories");
#endif
#if PRODUCTGROUP_FIREDAMPERSEU
            container.RegisterType(typeof(IModuleProvider), typeof(FireDampersEUModuleProvider), "FireDampersEU");
#endif
            // The key keeps its hyphen and mixed case exactly as written, since a named
            // registration only matches a lookup with the identical string.
#if PRODUCTGROUP_JALOUSIE
            container.RegisterType(typeof(IModuleProvider), typeof(JalousieProviderCache), "JZ-luftdicht");
            container.RegisterType(typeof(IModuleProvider), typeof(WeatherGridProviderCache), "WG");
#endif
#if PRODUCTGROUP_FILTEREXT
            container.RegisterType(typeof(IModuleProvider), typeof(CellFrameForWallInstallationProviderCache), "SCF");
            // One provider type serves several filter codes, and each code must be registered
            // separately because lookup is by exact name. SCF, MF, MP, TFW and TFM all resolve to
            // CellFrameForWallInstallationProviderCache, while each code still gets its own
            // refresher task.
            container.RegisterType(typeof(IModuleProvider), typeof(CellFrameForWallInstallationProviderCache), "MF");
            container.RegisterType(typeof(IModuleProvider), typeof(CellFrameForWallInstallationProviderCache), "MP");
            container.RegisterType(typeof(IModuleProvider), typeof(CellFrameForWallInstallationProviderCache), "TFW");
            container.RegisterType(typeof(IModuleProvider), typeof(CellFrameForWallInstallationProviderCache), "TFM");
            container.RegisterType(typeof(IModuleProvider), typeof(DuctInstallationProviderCache), "UCA");
            container.RegisterType(typeof(IModuleProvider), typeof(DuctInstallationProviderCache), "KSF");
            container.RegisterType(typeof(IModuleProvider), typeof(DuctInstallationProviderCache), "KSFS");
            container.RegisterType(typeof(IModuleProvider), typeof(DuctInstallationProviderCache), "DCA");
            container.RegisterType(typeof(IModuleProvider), typeof(DuctInstallationProviderCache), "KSFSSP");
            container.RegisterType(typeof(IModuleProvider), typeof(DuctInstallationProviderCache), "SIF");
            container.RegisterType(typeof(IModuleProvider), typeof(HEPAFilterProviderCache), "TFC");
            container.RegisterType(typeof(IModuleProvider), typeof(HEPAFilterProviderCache), "TFP");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "PFC");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "PFS");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "PFN");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "PFG");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "MFI");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "MFE");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "MFC");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "MFCA");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "MFP");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "MFPCR");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "DFF");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "DFH");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "ACFI");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "ACFC");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "ACF");
            container.RegisterType(typeof(IModuleProvider), typeof(FilterMediaProviderCache), "FHD");
            // MFPCRX is deliberately kept apart from the FilterMediaProviderCache codes; it has a
            // module provider here but no refresher task.
            container.RegisterType(typeof(IModuleProvider), typeof(SpecialDimensionFilterProviderCache), "MFPCRX");
#endif
#if PRODUCTGROUP_JETNOZZLEEXT
            container.RegisterType(typeof(IModuleProvider), typeof(JetNozzleExtProvider), "JetNozzleExt");
#endif
#if PRODUCTGROUP_AIRDIFFUSEREXT
            container.RegisterType(typeof(IModuleProvider), typeof(XGrilleProvider), "X-GRILLE");
#endif
            // SmokeExtractDampers reuses FireDampersEUModuleProvider under a second product code,
            // so changes to that provider affect both groups.
#if PRODUCTGROUP_FIREDAMPERSEU
            container.RegisterType(typeof(IModuleProvider), typeof(FireDampersEUModuleProvider), "SmokeExtractDampers");
#endif
        }

        /// <summary>
        /// Maps each filter code to the task that refreshes its data. Every code here also has a
        /// module provider registered in InitializeModules, but not the reverse: MFPCRX, the
        /// generic group keys and the non-filter codes have no refresher.
        /// </summary>
        private static void InitializeFilterRefresherTasks(ref UnityContainer container)
        {
#if PRODUCTGROUP_FILTEREXT_DATA
            container.RegisterType(typeof(IFilterRefresherTask), typeof(PFCFilterRefresherTask), "PFC");
            // PFS and PFN share PFNFilterRefresherTask, unlike their neighbours, which each get a
            // task of their own.
            container.RegisterType(typeof(IFilterRefresherTask), typeof(PFNFilterRefresherTask), "PFS");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(PFNFilterRefresherTask), "PFN");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(PFGFilterRefresherTask), "PFG");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(MFIFilterRefresherTask), "MFI");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(MFEFilterRefresherTask), "MFE");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(MFCFilterRefresherTask), "MFC");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(MFCAFilterRefresherTask), "MFCA");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(MFPFilterRefresherTask), "MFP");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(MFPCRFilterRefresherTask), "MFPCR");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(DFFFilterRefresherTask), "DFF");
            // DFH uses the generic FilterMediaRefresherTask rather than a code-specific task.
            container.RegisterType(typeof(IFilterRefresherTask), typeof(FilterMediaRefresherTask), "DFH");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(FHDFilterRefresherTask), "FHD");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(ACFFilterRefresherTask), "ACF");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(ACFIFilterRefresherTask), "ACFI");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(ACFCFilterRefresherTask), "ACFC");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(TFCRefresherTask), "TFC");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(TFPRefresherTask), "TFP");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(TFWRefresherTask), "TFW");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(TFMRefresherTask), "TFM");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(UCARefresherTask), "UCA");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(DCARefresherTask), "DCA");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(SCFRefresherTask), "SCF");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(MFRefresherTask), "MF");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(MPRefresherTask), "MP");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(SIFRefresherTask), "SIF");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(KSFRefresherTask), "KSF");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(KSFSRefresherTask), "KSFS");
            container.RegisterType(typeof(IFilterRefresherTask), typeof(KSFSSPRefresherTask), "KSFSSP");
#endif
        }

        /// <summary>
        /// Registers the room selection wizards by product group key. Name and Title are set by
        /// property injection after construction, so a wizard type needs public settable Name and
        /// Title properties, or resolving it will fail.
        /// </summary>
        private static void InitializeWizards(ref UnityContainer container)
        {
#if PRODUCTGROUP_SILENCERS_WIZARDS
            container.RegisterType(typeof(IWizard), typeof(SilencerWizard), "Silencers", new InjectionProperty("Name", "Silencers"), new InjectionProperty("Title", "Attenuators Wizard"));
#endif
#if PRODUCTGROUP_LABCONTROL_WIZARDS
            container.RegisterType(typeof(IWizard), typeof(LabControlWizard), "LabControl", new InjectionProperty("Name", "LabControl"), new InjectionProperty("Title", "LabcontrolRoomWizard"));
#endif
#if PRODUCTGROUP_AIRDIFFUSER_WIZARDS
            container.RegisterType(typeof(IWizard), typeof(AirDiffuserWizard), "AirDiffusers", new InjectionProperty("Name", "AirDiffusers"), new InjectionProperty("Title", "Air Diffusers Room Wizard"));
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMS_WIZARDS
            container.RegisterType(typeof(IWizard), typeof(AirWaterSystemsWizard), "AirWaterSystems", new InjectionProperty("Name", "AirWaterSystems"), new InjectionProperty("Title", "Air-Water Systems Room Wizard"));
#endif

            // WizardProvider is registered as an IWizard under JalleDor; its Name and Title
            // are injected the same way as for the other wizards.
#if PRODUCTGROUP_JALLEDOR_WIZARDS
            container.RegisterType(typeof(IWizard), typeof(WizardProvider),
                "JalleDor",
                new InjectionProperty("Name", "JalleDor"),
                new InjectionProperty("Title", "JalleDorWizard"));
#endif

#if PRODUCTGROUP_XAIRCONTROL_WIZARDS
            container.RegisterType(typeof(IWizard), typeof(XAirControlWizard),
                "XAirControl",
                new InjectionProperty("Name", "XAirControl"),
                new InjectionProperty("Title", "X-AIRCONTROL Wizard"));
#endif
        }

        /// <summary>
        /// Registers the schematic painters by key. Splitter and Attenuator share one silencer
        /// painter type, while FilterExt uses the filter casing painter.
        /// </summary>
        private static void InitializeDynamicMediaPainters(ref UnityContainer container)
        {
#if PRODUCTGROUP_SILENCERS_DATA
            container.RegisterType(typeof(IMediaPainter), typeof(SilencersGenericMediaPainter), "Splitter");
            container.RegisterType(typeof(IMediaPainter), typeof(SilencersGenericMediaPainter), "Attenuator");
#endif
#if PRODUCTGROUP_FILTEREXT
            container.RegisterType(typeof(IMediaPainter), typeof(FilterCasingGenericSchemaPainter), "FilterExt");
#endif
        }
    }
}
