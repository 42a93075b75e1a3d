using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Services.UI;
using CYSADEX.Productgroup.Accessories;
using CYSADEX.Productgroup.AirDiffuser;
using CYSADEX.Productgroup.AirDiffuser.Wizards;
using CYSADEX.Productgroup.AirDiffuserExt;
using CYSADEX.Productgroup.AirWaterSystems;
using CYSADEX.Productgroup.AirWaterSystemsExt;
using CYSADEX.Productgroup.DisplacementFlowDiffuser;
using CYSADEX.Productgroup.FilterExt;
using CYSADEX.Productgroup.FilterExt.Data;
using CYSADEX.Productgroup.FilterExt.DynamicPainters;
using CYSADEX.Productgroup.FireDampersEU;
using CYSADEX.Productgroup.GenericAdapter.Module;
using CYSADEX.Productgroup.Jalousie;
using CYSADEX.Productgroup.JetNozzleExt;
using CYSADEX.Productgroup.LabControl;
using CYSADEX.Productgroup.LabControl.Accessories;
using CYSADEX.Productgroup.LabControl.Wizards;
using CYSADEX.Productgroup.NozzleTube;
using CYSADEX.Productgroup.Silencers;
using CYSADEX.Productgroup.Silencers.Data;
using CYSADEX.Productgroup.Silencers.Wizards;
using CYSADEX.Productgroup.SilencersVfc;
using CYSADEX.Productgroup.Services;
using CYSADEX.Productgroup.JalleDor.Wizards;
using CYSADEX.Productgroup.XAirControl.Wizards;
using CYSADEX.Productgroup.XCube;
using CYSADEX.Productgroup.XCube.Accessories;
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
            container.RegisterType(typeof(IModuleProvider), typeof(GenericModuleProvider), "GENERIC_ADAPTER");
            container.RegisterType(typeof(IModuleProvider), typeof(AirDiffuserExtModuleProviderCache), "AirDiffuserExt");
            container.RegisterType(typeof(IModuleProvider), typeof(SilencerModuleProviderCache), "Silencers");
            container.RegisterType(typeof(IModuleProvider), typeof(NozzleTubeModuleProviderCache), "NozzleTubeDiffuser");
            container.RegisterType(typeof(IModuleProvider), typeof(AirDiffusersModuleProviderCache), "AirDiffusers");
            container.RegisterType(typeof(IModuleProvider), typeof(LabControlModulProviderCache), "LabControl");
            container.RegisterType(typeof(IModuleProvider), typeof(JetNozzlesModuleProviderCache), "JetNozzles");
            container.RegisterType(typeof(IModuleProvider), typeof(AirWaterSystemsModuleProviderCache), "AirWaterSystems");
            container.RegisterType(typeof(IModuleProvider), typeof(AirWaterSystemsExtProviderCache), "AirWaterSystemsExt");
            container.RegisterType(typeof(IModuleProvider), typeof(DisplacementFlowDiffuserModuleProviderCache), "DisplacementFlowDiffuser");
            container.RegisterType(typeof(IModuleProvider), typeof(SilencersVfcModuleProvider), "SilencersVfc");
            container.RegisterType(typeof(IModuleProvider), typeof(LabControlAccessoriesModuleProvider), "LabControlAccessories");
            container.RegisterType(typeof(IModuleProvider), typeof(AccessoriesModuleProvider), "CommonAccessories");
            container.RegisterType(typeof(IModuleProvider), typeof(FreeProductModuleProvider), "Free");
            // The same EmptyModuleProvider type backs both "VSR" and "Empty"; only the injected
            // PlugInName tells the two resolved instances apart, so a new code reusing this type
            // needs its own PlugInName injection.
            container.RegisterType(typeof(IModuleProvider), typeof(EmptyModuleProvider), "VSR", new InjectionProperty("PlugInName", "VSR"));
            container.RegisterType(typeof(IModuleProvider), typeof(EmptyModuleProvider), "Empty", new InjectionProperty("PlugInName", "Empty"));
            container.RegisterType(typeof(IModuleProvider), typeof(XCubeModuleProviderCache), "XCube");
            container.RegisterType(typeof(IModuleProvider), typeof(XCubeAccessoriesModuleProvider), "XCubeAccessories");
            container.RegisterType(typeof(IModuleProvider), typeof(FireDampersEUModuleProvider), "FireDampersEU");
            // The key keeps its hyphen and mixed case exactly as written, since a named
            // registration only matches a lookup with the identical string.
            container.RegisterType(typeof(IModuleProvider), typeof(JalousieProviderCache), "JZ-luftdicht");
            container.RegisterType(typeof(IModuleProvider), typeof(WeatherGridProviderCache), "WG");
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
            container.RegisterType(typeof(IModuleProvider), typeof(JetNozzleExtProvider), "JetNozzleExt");
            container.RegisterType(typeof(IModuleProvider), typeof(XGrilleProvider), "X-GRILLE");
            // SmokeExtractDampers reuses FireDampersEUModuleProvider under a second product code,
            // so changes to that provider affect both groups.
            container.RegisterType(typeof(IModuleProvider), typeof(FireDampersEUModuleProvider), "SmokeExtractDampers");
        }

        /// <summary>
        /// Maps each filter code to the task that refreshes its data. Every code here also has a
        /// module provider registered in InitializeModules, but not the reverse: MFPCRX, the
        /// generic group keys and the non-filter codes have no refresher.
        /// </summary>
        private static void InitializeFilterRefresherTasks(ref UnityContainer container)
        {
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
        }

        /// <summary>
        /// Registers the room selection wizards by product group key. Name and Title are set by
        /// property injection after construction, so a wizard type needs public settable Name and
        /// Title properties, or resolving it will fail.
        /// </summary>
        private static void InitializeWizards(ref UnityContainer container)
        {
            container.RegisterType(typeof(IWizard), typeof(SilencerWizard), "Silencers", new InjectionProperty("Name", "Silencers"), new InjectionProperty("Title", "Attenuators Wizard"));
            container.RegisterType(typeof(IWizard), typeof(LabControlWizard), "LabControl", new InjectionProperty("Name", "LabControl"), new InjectionProperty("Title", "LabcontrolRoomWizard"));
            container.RegisterType(typeof(IWizard), typeof(AirDiffuserWizard), "AirDiffusers", new InjectionProperty("Name", "AirDiffusers"), new InjectionProperty("Title", "Air Diffusers Room Wizard"));

            // WizardProvider is registered as an IWizard under JalleDor; its Name and Title
            // are injected the same way as for the other wizards.
            container.RegisterType(typeof(IWizard), typeof(WizardProvider),
                "JalleDor",
                new InjectionProperty("Name", "JalleDor"),
                new InjectionProperty("Title", "JalleDorWizard"));

            container.RegisterType(typeof(IWizard), typeof(XAirControlWizard),
                "XAirControl",
                new InjectionProperty("Name", "XAirControl"),
                new InjectionProperty("Title", "X-AIRCONTROL Wizard"));
        }

        /// <summary>
        /// Registers the schematic painters by key. Splitter and Attenuator share one silencer
        /// painter type, while FilterExt uses the filter casing painter.
        /// </summary>
        private static void InitializeDynamicMediaPainters(ref UnityContainer container)
        {
            container.RegisterType(typeof(IMediaPainter), typeof(SilencersGenericMediaPainter), "Splitter");
            container.RegisterType(typeof(IMediaPainter), typeof(SilencersGenericMediaPainter), "Attenuator");
            container.RegisterType(typeof(IMediaPainter), typeof(FilterCasingGenericSchemaPainter), "FilterExt");
        }
    }
}
