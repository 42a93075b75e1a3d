using CYSADEX.Core.Bootstrapper.Tasks.Configuration;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.InputData;
using CYSADEX.Core.Services.Prices;
using CYSADEX.Core.Services.Sync.Rest.Hub.Model;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.Services.UI.Grid;
using CYSADEX.Core.Services.UI.Impl;
using CYSADEX.Core.Services.UI.InputData;
using CYSADEX.Core.Services.UI.Update;
using CYSADEX.Core.Services.UI.Window;
using CYSADEX.Core.Services.User;
using CYSADEX.Core.Services.UserTemplate;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Updater;
using CYSADEX.Data;
using CYSADEX.Data.EFCore;
using CYSADEX.Data.EFCore.Repository;
using CYSADEX.Data.EFCore.Services;
using CYSADEX.Data.UnitOfWork;
using CYSADEX.Order.CartPosition;
using CYSADEX.Order.CartPosition.Dialog;
using CYSADEX.ProductReplicator;
using CYSADEX.Services.AirDiffuser.Wizards.Generic;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic;
using CYSADEX.Services.SilencersWizards.Generic;
using CYSADEX.Core.Services.Infrastructure.Impl;
using CYSADEX.Core.Services.Infrastructure;
using Unity;

namespace CYSADEX.Core.Unity.Container
{
    using ICalculatorService = CYSADEX.Core.Services.ICalculatorService;
    using IPriceRequestService = CYSADEX.Core.Services.Prices.IPriceRequestService;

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
