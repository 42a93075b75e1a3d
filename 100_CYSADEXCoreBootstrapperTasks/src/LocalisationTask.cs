/*
 * Bootstrapper task that reads the saved units settings. It sets the current thread's UI culture
 * from the configured language. It also passes the stored country's market area and two-letter ISO
 * code to the rule parser.
 */
using CommonServiceLocator;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Model.Constrain;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using System.Linq;
using System.Threading;

namespace CYSADEX.Core.Bootstrapper.Tasks
{
    public class LocalisationTask : IBootstrapperTask
    {
        public void Execute()
        {
            var settingsService = ServiceLocator.Current.GetInstance<ISettingsService>();
            var unitsSettings = settingsService.GetSettings<SettingsUnitsData>();
            // Null when no language's presentation matches the saved value, and that null goes
            // straight to the culture lookup; SingleOrDefault throws if several match.
            var currentLanguage = SettingsUnitsValues.Languages.SingleOrDefault(l => l.Presentation == unitsSettings.Language);
            
            Thread.CurrentThread.CurrentUICulture = Culture.GetLanguageCultureInfo(currentLanguage);

            ServiceLocator.Current.GetInstance<RuleParser>().SetMarketAreaAndCountry(unitsSettings.CountryObject.Marketarea4Country,
                                                               unitsSettings.CountryObject.Iso2LetterCode);
        }

        public string Info
        {
            get { return "Initializing localization ..."; }
        }
    }
}
