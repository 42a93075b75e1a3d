using Unity;
using CYSADEX.Core.Settings;
using Unity.Injection;
using Unity.Lifetime;

namespace CYSADEX.Core.Unity.Container
{
    public static partial class CysadexContainer
    {
        #region Methods (1)

        /// <summary>
        /// Called once while the container is being set up. It registers the storage and the
        /// settings controllers, and it registers ISettingsService as one shared instance for the
        /// whole container.
        /// </summary>
        internal static void InitializeNewSettingsService(ref UnityContainer container)
        {
            //create an instance of each controller class for the settings user data sections
            container.RegisterType(typeof(IStorageController), typeof(XmlStorageController));
            // Each controller is registered under its own name. Two unnamed registrations of
            // ISettingsController would replace each other, so a new area needs a new unique name
            // here and a matching Resolve below.
            container.RegisterType(typeof(ISettingsController), typeof(SettingsUnitsController), "SettingsUnits");
            container.RegisterType(typeof(ISettingsController), typeof(SettingsShortCutsController), "SettingsShortCuts");
            container.RegisterType(typeof(ISettingsController), typeof(SettingsUserDataController), "SettingsUserData");
            container.RegisterType(typeof(ISettingsController), typeof(SettingsProxyController), "SettingsProxy");
            container.RegisterType(typeof(ISettingsController), typeof(SettingsPricesController), "SettingsPrices");
            container.RegisterType(typeof(ISettingsController), typeof(SettingsApplicationController), "SettingsApplication");
            container.RegisterType(typeof(ISettingsController), typeof(SettingsERPController), "SettingsERP");
            container.RegisterType(typeof(ISettingsController), typeof(SettingsGlobalController), "SettingsGlobal");
            // The order of registration does not matter. Only the order of the array below decides
            // the order in which the service receives the controllers.
#if PRODUCTGROUP_DISPLACEMENTFLOWDIFFUSER
            container.RegisterType(typeof(ISettingsController), typeof(CYSADEX.Productgroup.DisplacementFlowDiffuser.SettingsController), "SettingsDisplacementFlowDiffusers");
#endif
#if PRODUCTGROUP_SILENCERS
            container.RegisterType(typeof(ISettingsController), typeof(CYSADEX.Productgroup.Silencers.SettingsController), "SettingsSilencers");
#endif
#if PRODUCTGROUP_AIRDIFFUSER
            container.RegisterType(typeof(ISettingsController), typeof(CYSADEX.Productgroup.AirDiffuser.SettingsController), "SettingsAirDiffusers");
#endif
#if PRODUCTGROUP_AIRDIFFUSER_WIZARDS_DATA
            container.RegisterType(typeof(ISettingsController), typeof(CYSADEX.Productgroup.AirDiffuser.Wizards.Data.SettingsController), "SettingsAirDiffusersWizard");
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMS
            container.RegisterType(typeof(ISettingsController), typeof(CYSADEX.Productgroup.AirWaterSystems.SettingsController), "SettingsAirWaterSystems");
#endif
            // The FireDampersEU area maps to SettingsControllerNew, not to a type called
            // SettingsController.
#if PRODUCTGROUP_FIREDAMPERSEU
            container.RegisterType(typeof(ISettingsController), typeof(CYSADEX.Productgroup.FireDampersEU.SettingsControllerNew), "SettingsFireDampersEU");
#endif
#if PRODUCTGROUP_JALOUSIE
            container.RegisterType(typeof(ISettingsController), typeof(CYSADEX.Productgroup.Jalousie.SettingsController), "SettingsJalousie");
#endif

            //create an instance of the setting controller array
            var controllers = new[]
            {
                container.Resolve<ISettingsController>("SettingsUnits"),
                container.Resolve<ISettingsController>("SettingsShortCuts"),
                container.Resolve<ISettingsController>("SettingsUserData"),
                container.Resolve<ISettingsController>("SettingsProxy"),
                container.Resolve<ISettingsController>("SettingsPrices"),
                container.Resolve<ISettingsController>("SettingsApplication"),
                container.Resolve<ISettingsController>("SettingsERP"),
                container.Resolve<ISettingsController>("SettingsGlobal"),
#if PRODUCTGROUP_AIRDIFFUSER
                container.Resolve<ISettingsController>("SettingsAirDiffusers"),
#endif
#if PRODUCTGROUP_AIRDIFFUSER_WIZARDS_DATA
                container.Resolve<ISettingsController>("SettingsAirDiffusersWizard"),
#endif
#if PRODUCTGROUP_DISPLACEMENTFLOWDIFFUSER
                container.Resolve<ISettingsController>("SettingsDisplacementFlowDiffusers"),
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMS
                container.Resolve<ISettingsController>("SettingsAirWaterSystems"),
#endif
#if PRODUCTGROUP_FIREDAMPERSEU
                container.Resolve<ISettingsController>("SettingsFireDampersEU"),
#endif
#if PRODUCTGROUP_SILENCERS
                container.Resolve<ISettingsController>("SettingsSilencers"),
#endif
#if PRODUCTGROUP_JALOUSIE
                container.Resolve<ISettingsController>("SettingsJalousie")
#endif
            };

            //create the user settings service
            container.RegisterType(typeof(ISettingsService), typeof(SettingsService), new ContainerControlledLifetimeManager(), new InjectionConstructor(new ResolvedParameter<IStorageController>(), new InjectionParameter(typeof(ISettingsController[]), controllers)));
        }

        #endregion Methods
    }
}
