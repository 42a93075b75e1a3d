using System;
using System.Globalization;
using System.IO;
using System.Threading;
using CommonServiceLocator;
using CYSADEX.Core;
using CYSADEX.Core.Model.Constrain;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Core.Unity.Container;
using CYSADEX.Data.DataAccess.DataSource;
using Unity;
using Unity.ServiceLocation;
using Xunit;

namespace CYSADEX.Tests.Start
{
    /// <summary>
    /// The locator, the UI culture and the settings folders are the process's own, so these tests
    /// run alone, as the program's start does.
    /// </summary>
    [CollectionDefinition(nameof(StartUpTaskTests), DisableParallelization = true)]
    public class StartUpCollection
    {
    }

    /// <summary>
    /// The start-up tasks as the program's container registers them, against the shipped
    /// Data/Data.sqlite; the settings files go to a folder of the test's own.
    /// </summary>
    [Collection(nameof(StartUpTaskTests))]
    public class StartUpTaskTests : IDisposable
    {
        private readonly CultureInfo _uiCulture = Thread.CurrentThread.CurrentUICulture;
        private readonly string _settingsHome = Path.Combine(Path.GetTempPath(), "CYSADEX.Tests.Start." + Guid.NewGuid().ToString("N"));
        private readonly UnityContainer _container;

        public StartUpTaskTests()
        {
            _container = BuildContainer();
        }

        private UnityContainer BuildContainer()
        {
            // Mono places the application-data folders, where the settings are written, under these.
            Directory.CreateDirectory(_settingsHome);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _settingsHome);
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _settingsHome);

            // As the bootstrapper does it: environment, then the data layer's start-up path, then services.
            var container = new UnityContainer();
            ServiceLocator.SetLocatorProvider(() => new UnityServiceLocator(container));
            CysadexContainer.BuildEnvironment(ref container);
            DataSourceFactory.StartUpPath = ServiceLocator.Current.GetInstance<IEnvironmentService>().ApplicationStartupPath;
            CysadexContainer.BuildServices(ref container);
            return container;
        }

        public void Dispose()
        {
            Thread.CurrentThread.CurrentUICulture = _uiCulture;
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", null);
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", null);
            Directory.Delete(_settingsHome, true);
        }

        [Fact]
        public void LocalisationTask_TakesMarketAreaCountryAndCultureFromTheSavedUnitsSettings()
        {
            var settingsService = ServiceLocator.Current.GetInstance<ISettingsService>();
            var unitsData = settingsService.GetUnsavedSettings<SettingsUnitsData>();
            unitsData.Country = "United Kingdom";
            unitsData.Language = "German";
            settingsService.Save<SettingsUnitsData>();

            _container.Resolve<IBootstrapperTask>("Localisation").Execute();

            var ruleParser = ServiceLocator.Current.GetInstance<RuleParser>();
            Assert.Equal("UK", ruleParser.GetMarketArea());
            Assert.Equal("GB", ruleParser.GetCountry());
            Assert.Equal("de", Thread.CurrentThread.CurrentUICulture.Name);
        }
    
        [Fact]
        public void SettingsService_SavesTheUnitsSettingsAsXmlAndAFreshStartReadsThemBack()
        {
            var unitsData = ServiceLocator.Current.GetInstance<ISettingsService>().GetUnsavedSettings<SettingsUnitsData>();
            unitsData.Country = "United Kingdom";
            unitsData.Digits = 3;
            ServiceLocator.Current.GetInstance<ISettingsService>().Save<SettingsUnitsData>();

            Assert.NotEmpty(Directory.GetFiles(_settingsHome, "*.xml", SearchOption.AllDirectories));
            BuildContainer();
            var readBack = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>();
            Assert.Equal("United Kingdom", readBack.Country);
            Assert.Equal(3, readBack.Digits);
        }
    }
}
