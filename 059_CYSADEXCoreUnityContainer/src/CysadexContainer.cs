using CommonServiceLocator;
using CYSADEX.Core;
using CYSADEX.Core.Bootstrapper.Tasks;
using CYSADEX.Core.Math.Calculators;
#if CORE_PRINTING
using CYSADEX.Core.Printing;
#endif
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.Impl;
using CYSADEX.Core.Services.Impl.Adapter;
using CYSADEX.Core.Services.Prices;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.Services.UI.Impl;
using CYSADEX.Core.Service;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Unity;
using CYSADEX.Core.Unity.Container;
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.EFCore;
#if PRODUCTREPLICATOR
using CYSADEX.ProductReplicator;
#endif
#if PRODUCTGROUP_DISPLACEMENTFLOWDIFFUSER
using CYSADEX.Productgroup.DisplacementFlowDiffuser;
#endif
#if PRODUCTGROUP_DISPLACEMENTFLOWDIFFUSER_DATA
using CYSADEX.Productgroup.DisplacementFlowDiffuser.Data;
#endif
#if SERVICES_AIRDIFFUSER_WIZARDS_GENERIC
using CYSADEX.Services.AirDiffuser.Wizards.Generic.Services;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.Services.Interfaces;
#endif
#if SERVICES_AIRWATERSYSTEM_WIZARDS_GENERIC
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.Services;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.Services.Interfaces;
#endif
#if SERVICES_SILENCERSWIZARDS_GENERIC
using CYSADEX.Services.SilencersWizards.Generic.Services;
using CYSADEX.Services.SilencersWizards.Generic.Services.Interfaces;
#endif
using Unity;
using Unity.Injection;
using Unity.Lifetime;
using Unity.ServiceLocation;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.Core.Unity.Container
{
    public static partial class CysadexContainer
    {
        /// <summary>
        /// Same as CreateAndRequest, but drops the returned container; callers then reach services
        /// only through ServiceLocator.
        /// </summary>
        public static void CreateAndBuild() => CreateAndRequest();

        public static UnityContainer CreateAndRequest()
        {
            var container = new UnityContainer();
            // The locator provider is set before any registration so that ServiceLocator.Current
            // can be used in the steps below while the container is still being filled.
            ServiceLocator.SetLocatorProvider(() => new UnityServiceLocator(container));

            BuildEnvironment(ref container);
            // Needs IEnvironmentService, which BuildEnvironment registers, so this must come after
            // it; the start-up path must be set before BuildServices, because
            // InitializeEfDbContext asks DataSourceFactory for the context options.
            DataSourceFactory.StartUpPath = ServiceLocator.Current.GetInstance<IEnvironmentService>().ApplicationStartupPath;
            
            BuildServices(ref container);

            // Resolving ISettingsService here builds it once before the container is returned, so
            // a failure to construct it shows up at start-up.
            ServiceLocator.Current.GetInstance<ISettingsService>();

            return container;
        }

        public static void BuildEnvironment(ref UnityContainer container)
        {
            //Must be the first thing in environement
            InitializeBootstrapper(ref container);

            InitializeServices(ref container);

            InitializeSpecificationTexts(ref container);

            InitializeGenericProductsData(ref container);
            InitializeLegacyProducts(ref container);

            InitializeIRepository(ref container);
            InitializeProviders(ref container);
            InitializeOrdercodeRuleActions(ref container);
            InitializeModules(ref container);
            InitializeFilterRefresherTasks(ref container);
            InitializeWizards(ref container);
            InitializeDynamicMediaPainters(ref container);
#if PRODUCTREPLICATOR
            container.RegisterType<IProductReplicator, ProductReplicator.ProductReplicator>();
#endif
#if PRODUCTGROUP_DISPLACEMENTFLOWDIFFUSER_DATA
            container.RegisterType<ICalculator, DisplacementFlowDiffuserCalculator>();
#endif
            // The named helper registrations are resolved by these names; an unnamed resolve does
            // not find them.
#if SERVICES_AIRDIFFUSER_WIZARDS_GENERIC
            container.RegisterType<IProductConfigurations, ProductConfigurationsHelper>("AirDiffuserGenericProducts");
#endif
#if SERVICES_AIRWATERSYSTEM_WIZARDS_GENERIC
            container.RegisterType<IAirWaterSystemProductConfiguration, AirWaterSystemConfigurationHelper>("AirWaterSystemGenericProducts");
#endif
#if SERVICES_SILENCERSWIZARDS_GENERIC
            container.RegisterType<ISilencersConfiguration, SilencerConfigurationHelper>("SilencerGenericProducts");
#endif
            SerializationTypesFabric.Init();
            CYSADEX.Core.Extensions.CloneExtensions.KnownTypesNeeded = SerializationTypesFabric.GetKnownTypes;
        }

        public static void BuildServices(ref UnityContainer container)
        {
            InitializeEfDbContext(ref container);
            InitializeNewSettingsService(ref container);
            InitializeItemConverters(ref container);

            // MyFentarioApi
#if MYFENTARIO
            container.RegisterType<MyFentario.API.WebShopApi>(new SingletonLifetimeManager(), new InjectionConstructor());
            // Registered under a name beside the tasks from InitializeBootstrapper; its four
            // constructor arguments are resolved from the container when the task is built.
            container.RegisterType<IBootstrapperTask, MyFentario.API.Desktop.MyFentarioLoginTask>("MyFentarioLogin", new InjectionConstructor(new ResolvedParameter<ISettingsService>(), new ResolvedParameter<ICryptoService>(), new ResolvedParameter<MyFentario.API.WebShopApi>(), new ResolvedParameter<INotificationService>()));
#endif
        }

        private static void InitializeEfDbContext(ref UnityContainer container)
        {
            // The options and cache flag are evaluated once, at registration, and passed as fixed
            // constructor values; with the singleton lifetime, every resolve shares one context
            // built from them.
            container.RegisterType<CysadexCoreDbContext>(new SingletonLifetimeManager(), new InjectionConstructor(DataSourceFactory.GetDbContextOptions<CysadexCoreDbContext>(), DataSourceFactory.UseCache()));
        }

        private static void InitializeBootstrapper(ref UnityContainer container)
        {
            // Each task is registered under its own name, so all of them stay registered side by
            // side; an unnamed registration would replace the earlier one instead.
            container.RegisterType<IBootstrapperTask, DataLayerInitTask>("DataLayer");
            container.RegisterType<IBootstrapperTask, SettingsTask>("Settings");
            container.RegisterType<IBootstrapperTask, StartUpTask>("StartUp");
            container.RegisterType<IBootstrapperTask, LocalisationTask>("Localisation");
            container.RegisterType<IBootstrapperTask, OCServiceConfigTask>("OCFormatter");
            container.RegisterType<IBootstrapperTask, XCubeInitializerTask>("XCubeInitializer");
        }

        private static void InitializeServices(ref UnityContainer container)
        {
            container.RegisterType<ITranslatingService, TranslationService>(new SingletonLifetimeManager());
            container.RegisterType<IWebCommunicationService, WebCommunicationService>();
#if CORE_PRINTING
            container.RegisterType<IPrintingService, PrintingService>();
#endif
            container.RegisterType<IPriceService, PriceService>(new SingletonLifetimeManager());
#if PRODUCTGROUP
            container.RegisterType<IErpAgentService, Productgroup.ErpAgentService>();
#endif
            container.RegisterType<IProjectService, ProjectService>(new SingletonLifetimeManager());


            container.RegisterType<IOCFormatter, OCFormatter>(new SingletonLifetimeManager());
            // The formatter is passed as a type, so the container resolves it and OCService
            // receives the shared singleton OCFormatter.
            container.RegisterType<IOCService, OCService>(new SingletonLifetimeManager(), new InjectionConstructor(typeof(IOCFormatter)));


        }
    }
}
