using CYSADEX.Core.Services.Prices;
using Unity;
using Unity.Lifetime;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Services.Impl;
using CYSADEX.Core;
using CYSADEX.Core.Services;
using CYSADEX.Data;
#if PRODUCTGROUP_NOZZLETUBE
using CYSADEX.Productgroup.NozzleTube;
#endif
#if PRODUCTGROUP_NOZZLETUBE_DATA
using CYSADEX.Productgroup.NozzleTube.Data;
#endif
#if PRODUCTREPLICATOR
using CYSADEX.ProductReplicator;
#endif
#if PRODUCTGROUP
using CYSADEX.Productgroup;
#endif
#if PRODUCTGROUP_AIRDIFFUSER_DATA
using CYSADEX.Productgroup.AirDiffuser.Data;
#endif
using CYSADEX.Core.Services.UI;
#if PRODUCTGROUP_AIRDIFFUSER_WIZARDS
using CYSADEX.Productgroup.AirDiffuser.Wizards;
#endif
#if PRODUCTGROUP_JALLEDOR_WIZARDS
using CYSADEX.Productgroup.JalleDor.Wizards;
#endif
#if PRODUCTGROUP_SILENCERS_WIZARDS
using CYSADEX.Productgroup.Silencers.Wizards;
#endif
#if PRODUCTGROUP_LABCONTROL_WIZARDS
using CYSADEX.Productgroup.LabControl.Wizards;
#endif
#if PRODUCTGROUP_AIRDIFFUSER
using CYSADEX.Productgroup.AirDiffuser;
#endif
#if PRODUCTGROUP_GENERICADAPTER
using CYSADEX.Productgroup.GenericAdapter;
#endif
#if PRODUCTGROUP_SILENCERS
using CYSADEX.Productgroup.Silencers;
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMS
using CYSADEX.Productgroup.AirWaterSystems;
#endif
#if PRODUCTGROUP_LABCONTROL
using CYSADEX.Productgroup.LabControl;
#endif
#if PRODUCTGROUP_XCUBE
using CYSADEX.Productgroup.XCube;
#endif
#if PRODUCTGROUP_JALOUSIE
using CYSADEX.Productgroup.Jalousie;
#endif
#if PRODUCTGROUP_FILTEREXT
using CYSADEX.Productgroup.FilterExt;
#endif
#if PRODUCTGROUP_JETNOZZLEEXT
using CYSADEX.Productgroup.JetNozzleExt;
#endif
#if PRODUCTGROUP_FIREDAMPERSEU
using CYSADEX.Productgroup.FireDampersEU;
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMSEXT
using CYSADEX.Productgroup.AirWaterSystemsExt;
#endif
#if PRODUCTGROUP_LABCONTROL_ACCESSORIES
using CYSADEX.Productgroup.LabControl.Accessories;
#endif
#if PRODUCTGROUP_DISPLACEMENTFLOWDIFFUSER
using CYSADEX.Productgroup.DisplacementFlowDiffuser;
#endif
#if PRODUCTGROUP_AIRDIFFUSEREXT
using CYSADEX.Productgroup.AirDiffuserExt;
#endif
#if PRODUCTGROUP_SILENCERSVFC
using CYSADEX.Productgroup.SilencersVfc;
#endif
using CYSADEX.Core.Services.UI.Impl;
#if CORE_PRINTING
using CYSADEX.Core.Printing;
#endif
using CYSADEX.Core.Services.SpecificationText;
using CYSADEX.Core.Services.Impl.SpecificationText;
using CYSADEX.Core.UI;
using CYSADEX.Core.Updater;

namespace CYSADEX.Core.Unity.Container
{
    public static partial class CysadexContainer
    {
        /// <summary>
        /// Registers one ISpecificationTextService mapping per product-group key, then the shared
        /// services. Keys are exact strings; a lookup by a key not registered here fails at resolve
        /// time instead of falling back to the default mapping, so every group that asks for a
        /// specification-text service by name needs its key listed.
        /// </summary>
        private static void InitializeSpecificationTexts(ref UnityContainer container)
        {
            // Default, unnamed mapping, used when a specification-text service is resolved without
            // a key or injected without a name. Named registrations below do not replace it, and
            // it does not stand in for a missing name.
            container.RegisterType<ISpecificationTextService, SpecificationTextService>();

            // Keys from here to "FireDampersEU" map to the plain SpecificationTextService. None of
            // these registrations passes a lifetime manager, so each resolve builds a new instance
            // under Unity's default transient lifetime.
            container.RegisterType<ISpecificationTextService, SpecificationTextService>("AirDiffuserExt");
            container.RegisterType<ISpecificationTextService, SpecificationTextService>("Filter");
            container.RegisterType<ISpecificationTextService, SpecificationTextService>("Silencers");

            container.RegisterType<ISpecificationTextService, SpecificationTextService>("NozzleTubeDiffuser");

            container.RegisterType<ISpecificationTextService, SpecificationTextService>("AirDiffusers");
            container.RegisterType<ISpecificationTextService, SpecificationTextService>("LabControl");
            container.RegisterType<ISpecificationTextService, SpecificationTextService>("JetNozzles");

            container.RegisterType<ISpecificationTextService, SpecificationTextService>("AirWaterSystems");

            container.RegisterType<ISpecificationTextService, SpecificationTextService>("DisplacementFlowDiffuser");

            container.RegisterType<ISpecificationTextService, SpecificationTextService>("SilencersVfc");

            container.RegisterType<ISpecificationTextService, SpecificationTextService>("LabControlAccessories");
            // "Free", "VSR" and "Empty" are keys like any other; they get the same plain service
            // as the product groups.
            container.RegisterType<ISpecificationTextService, SpecificationTextService>("Free");
            container.RegisterType<ISpecificationTextService, SpecificationTextService>("VSR");
            container.RegisterType<ISpecificationTextService, SpecificationTextService>("Empty");

            container.RegisterType<ISpecificationTextService, SpecificationTextService>("FireDampers");

            container.RegisterType<ISpecificationTextService, SpecificationTextService>("FireDampersEU");

            // Keys from here on map to SpecificationTextServiceTextRule. Moving a key between the
            // two blocks changes which implementation that group gets, with no other code change.
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("JZ-luftdicht");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("X-GRILLE");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("JetNozzleExt");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("WG");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("WGK");

            // Shared key used alongside the group keys; it is resolved by name like the rest.
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("CommonAccessories");

            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCubeAccessories");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCube");
            // Each XCC-* key is registered on its own. Unity matches names exactly, so a prefix
            // such as "XCC" does not cover them, and a new variant needs its own line.
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-CD");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-EHD");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-Filters");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-HCM");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-HD");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-HM");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-LE");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-LON");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-MSR");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-P");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-RO");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-S");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("XCC-V");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("TFC");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("SCF");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("SIF");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("MF");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("MP");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("UCA");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("KSF");
            // KSF, KSFS and KSFSSP are separate exact keys; registering one does not cover the
            // others.
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("KSFS");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("DCA");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("KSFSSP");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("TFW");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("TFP");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("TFM");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("PFC");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("PFS");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("PFN");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("PFG");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("MFI");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("MFE");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("MFC");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("MFCA");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("MFP");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("MFPCR");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("DFF");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("DFH");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("ACFI");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("ACFC");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("ACF");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("FHD");
            // MFPCRX is registered separately from MFPCR above, because names are not matched by
            // prefix.
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("MFPCRX");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("TP-M-D");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("ELNOLOR-C-R");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("ELNOLOR-SPS");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("ELNOLOR-PS");
            // Keys with hyphens such as ELNOLOR-AS-MOD and ELNOLOR-AS-INST must be spelled exactly as the
            // callers pass them, including case.
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("ELNOLOR-AS-MOD");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("ELNOLOR-AS-INST");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("ELNOLOR-ADR");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("LON-MOD");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("ELNOLOR-EC");
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("AirWaterSystemsExt");

            // The key is upper case with an underscore, unlike the other group keys; a caller
            // using another spelling would not find this mapping.
            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("GENERIC_ADAPTER");

            container.RegisterType<ISpecificationTextService, SpecificationTextServiceTextRule>("SmokeExtractDampers");

            // From here on, the services are registered without a name and with
            // SingletonLifetimeManager, so every resolve and injection in this container shares
            // one instance. State held in these services is therefore visible to all consumers,
            // and their implementations need to tolerate access from any place that resolves them.
            container.RegisterType<INotificationService, NotificationService>(new SingletonLifetimeManager());
            container.RegisterType<ISystemOfUnitsConversionService, SystemOfUnitsConversionService>(new SingletonLifetimeManager());
            container.RegisterType<ICalculatorService, CalculatorService>(new SingletonLifetimeManager());
            container.RegisterType<IStatusService, StatusService>(new SingletonLifetimeManager());
            container.RegisterType<IMediaService, MediaService>(new SingletonLifetimeManager());
            container.RegisterType<IUpdateService, UpdateService>(new SingletonLifetimeManager());
            // The crypto service is a singleton too, so any keys or state it keeps live for the
            // whole lifetime of the container.
            container.RegisterType<ICryptoService, CryptoService>(new SingletonLifetimeManager());
            container.RegisterType<INetworkService, NetworkService>(new SingletonLifetimeManager());
            // Registering the same interface again later without a name would replace this
            // mapping; order among these registrations only matters in that case.
            container.RegisterType<IEnvironmentService, EnvironmentService>(new SingletonLifetimeManager());
        }
    }
}
