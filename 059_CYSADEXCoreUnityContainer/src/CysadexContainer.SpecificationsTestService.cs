using CYSADEX.Core.Services;
using CYSADEX.Core.Services.Prices;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.Services.UI.Impl;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Updater;
using CYSADEX.Data;
using CYSADEX.Data.EFCore;
#if PRODUCTREPLICATOR
using CYSADEX.ProductReplicator;
#endif
#if SERVICES_AIRDIFFUSER_WIZARDS_GENERIC
using CYSADEX.Services.AirDiffuser.Wizards.Generic;
#endif
#if SERVICES_AIRWATERSYSTEM_WIZARDS_GENERIC
using CYSADEX.Services.AirWaterSystem.Wizards.Generic;
#endif
#if SERVICES_SILENCERSWIZARDS_GENERIC
using CYSADEX.Services.SilencersWizards.Generic;
#endif
using Unity;

namespace CYSADEX.Core.Unity.Container
{
    using ICalculatorService = CYSADEX.Core.Services.ICalculatorService;

    /// <summary>
    /// Main class to get access to the inversion of controll container
    /// </summary>
    public static partial class CysadexContainer
    {
        /// <summary>
        /// Registers the services used when specifications run under test. Each call replaces any
        /// earlier mapping of the same interface in this container.
        /// </summary>
        private static void InitializeSpecificationsTestService(ref UnityContainer container)
        {
            // Without a lifetime manager Unity builds a new instance on every resolve, so these
            // services hold no shared state between consumers.
            container.RegisterType<INotificationService, CYSADEX.Core.Services.Impl.NotificationService>();
            container.RegisterType<ISystemOfUnitsConversionService, CYSADEX.Core.Services.UI.Impl.SystemOfUnitsConversionService>();
            container.RegisterType<ICalculatorService, CYSADEX.Core.Services.Impl.CalculatorService>();
            container.RegisterType<CYSADEX.Core.Services.IStatusService, CYSADEX.Core.Services.Impl.StatusService>();
            container.RegisterType<CYSADEX.Core.Services.IMediaService, CYSADEX.Core.Services.UI.Impl.MediaService>();
            // The update service maps to the implementation in CYSADEX.Core.Updater, not to one in the
            // Services.Impl namespaces like its neighbours.
            container.RegisterType<CYSADEX.Core.Services.IUpdateService, Updater.UpdateService>();
            container.RegisterType<CYSADEX.Core.Services.ICryptoService, CYSADEX.Core.Services.Impl.CryptoService>();
            container.RegisterType<CYSADEX.Core.Services.INetworkService, CYSADEX.Core.Services.UI.Impl.NetworkService>();
            container.RegisterType<IEnvironmentService, CYSADEX.Core.Services.UI.Impl.EnvironmentService>();
        }

    }
}
