/*
 * Lets core code ask a client for settings through static events and wait briefly for the answer.
 * For each setting, RequestX raises XRequested and throws PlatformNotSupportedException when no
 * client has subscribed. The client replies by calling ProvideX, which raises XProvided with the
 * value. GetX ties these together: it subscribes a handler that stores the value and signals an
 * AutoResetEvent, calls RequestX, waits up to 10 milliseconds, unsubscribes and returns what was
 * stored, or a default if nothing arrived. All events are static, so every caller and thread
 * shares the same subscriber lists.
 */
using System;
using System.Threading;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;

namespace CYSADEX.Core.CrossPlatform.Transporters
{
    /// <summary>
    /// Every member is static, so the events act as one process-wide channel between core and
    /// client rather than per-instance state.
    /// </summary>
    public class SettingsTransporter
    {
        /// <summary>
        /// Get Unit System From Client
        /// </summary>
        public static event EventHandler UnitsSystemRequested;

        /// <summary>
        /// Raised by ProvideUnitSystem. Every handler subscribed at that moment receives the value,
        /// including the handlers of other GetSystemOfUnits calls that are still waiting.
        /// </summary>
        public static event EventHandler<CYSADEXSystemOfUnits> UnitsSystemProvided;

        public static void RequestUnitSystem()
        {
            // Throwing here turns a missing client into an exception instead of a silent 10 ms
            // wait that ends with None.
            if (UnitsSystemRequested == null)
            {
                throw new PlatformNotSupportedException(
                    $"No providers register for {nameof(SettingsTransporter)}.{nameof(RequestUnitSystem)}");
            }

            // The event field is read again here, and the null-conditional covers a subscriber
            // removed after the check. Sender and arguments are both null, so a handler knows what
            // is wanted only from which event it handles.
            UnitsSystemRequested?.Invoke(null, null);
        }

        public static void ProvideUnitSystem(CYSADEXSystemOfUnits income)
        {
            // With no subscriber the value is dropped without error, unlike the request side,
            // which throws.
            UnitsSystemProvided?.Invoke(null, income);
        }

        /// <summary>
        /// Returns CYSADEXSystemOfUnits.None when the client does not answer within the wait. The
        /// exception from RequestUnitSystem propagates to the caller.
        /// </summary>
        public static CYSADEXSystemOfUnits GetSystemOfUnits()
        {
            CYSADEXSystemOfUnits result = CYSADEXSystemOfUnits.None;
            // Starts unsignaled, so WaitOne blocks until the handler calls Set or the timeout
            // passes.
            AutoResetEvent resetHandler = new AutoResetEvent(false);
            EventHandler<CYSADEXSystemOfUnits> handler = (sender, unitSystem) =>
            {
                result = unitSystem;
                resetHandler.Set();
            };

            // Subscribing before the request matters. A client that answers synchronously inside
            // RequestUnitSystem would otherwise raise UnitsSystemProvided before anyone listens,
            // and the value would be lost.
            UnitsSystemProvided += handler;

            SettingsTransporter.RequestUnitSystem();

            // The argument is in milliseconds. If the client already answered during the request,
            // the event is signaled and this returns at once; otherwise it waits up to 10 ms. The
            // returned flag is ignored, so a timeout shows only as result still being None.
            resetHandler.WaitOne(10);

            // Removing the handler stops later answers from writing into this call's result and
            // stops the static event from keeping this closure alive.
            UnitsSystemProvided -= handler;

            return result;
        }

        #region GetLanguage

        /// <summary>
        /// Get Applicatiopn Language from Client
        /// </summary>
        public static event EventHandler LanguageRequested;

        public static event EventHandler<Language> LanguageProvided;

        public static void RequestLanguage()
        {
            if (LanguageRequested == null)
            {
                throw new PlatformNotSupportedException(
                    $"No providers register for {nameof(SettingsTransporter)}.{nameof(RequestLanguage)}");
            }

            LanguageRequested?.Invoke(null, null);
        }

        public static void ProvideLanguage(Language income)
        {
            LanguageProvided?.Invoke(null, income);
        }

        public static Language GetLanguage()
        {
            // Stays null when the client does not answer within the wait, so callers must expect a
            // null Language.
            Language result = null;

            AutoResetEvent resetHandler = new AutoResetEvent(false);
            EventHandler<Language> handler = (sender, language) =>
            {
                result = language;
                resetHandler.Set();
            };

            LanguageProvided += handler;

            SettingsTransporter.RequestLanguage();

            // Same 10 ms budget as the other getters; a client that replies later than this is not
            // seen by this call.
            resetHandler.WaitOne(10);

            LanguageProvided -= handler;

            return result;
        }

        #endregion

        #region GetSystemOfUnitsShortCut

        /// <summary>
        /// Get SystemOf UnitsShort name.
        /// </summary>
        public static event EventHandler SystemOfUnitsShortCutRequested;

        public static event EventHandler<string> SystemOfUnitsShortCutProvided;

        public static void RequestSystemOfUnitsShortCut()
        {
            if (SystemOfUnitsShortCutRequested == null)
            {
                throw new PlatformNotSupportedException(
                    $"No providers register for {nameof(SettingsTransporter)}.{nameof(RequestSystemOfUnitsShortCut)}");
            }

            SystemOfUnitsShortCutRequested?.Invoke(null, null);
        }

        public static void ProvideSystemOfUnitsShortCut(string income)
        {
            SystemOfUnitsShortCutProvided?.Invoke(null, income);
        }

        public static string GetSystemOfUnitsShortCut()
        {
            // A timeout yields an empty string, which callers cannot tell apart from a client that
            // provided an empty string.
            string result = string.Empty;

            AutoResetEvent resetHandler = new AutoResetEvent(false);
            EventHandler<string> handler = (sender, systemOfUnitsShortCut) =>
            {
                result = systemOfUnitsShortCut;
                resetHandler.Set();
            };

            SystemOfUnitsShortCutProvided += handler;

            RequestSystemOfUnitsShortCut();

            resetHandler.WaitOne(10);

            SystemOfUnitsShortCutProvided -= handler;

            return result;
        }

        #endregion

        #region Country

        /// <summary>
        /// Get Country from Client
        /// </summary>
        public static event EventHandler CountryRequested;

        public static event EventHandler<Country> CountryProvided;

        public static void RequestCountry()
        {
            if (CountryRequested == null)
            {
                throw new PlatformNotSupportedException(
                    $"No providers register for {nameof(SettingsTransporter)}.{nameof(RequestCountry)}");
            }

            CountryRequested?.Invoke(null, null);
        }

        public static void ProvideCountry(Country income)
        {
            CountryProvided?.Invoke(null, income);
        }

        public static Country GetCountry()
        {
            // Returned unchanged, as null, when no CountryProvided answer arrives in time.
            Country result = null;

            AutoResetEvent resetHandler = new AutoResetEvent(false);
            EventHandler<Country> handler = (sender, country) =>
            {
                result = country;
                resetHandler.Set();
            };

            CountryProvided += handler;

            RequestCountry();

            resetHandler.WaitOne(10);

            CountryProvided -= handler;

            return result;
        }

        #endregion

        /// <summary>
        /// PricesRequested?. yields a nullable int. With no subscriber the comparison null &gt; 0
        /// is false, so this is true only when at least one handler exists; for example, one
        /// subscribed UI gives a Length of 1 and true. Checking it before GetPriceSettings avoids
        /// the PlatformNotSupportedException from RequestPrices.
        /// </summary>
        public static bool IsPriceProviderExists => PricesRequested?.GetInvocationList().Length > 0;

        #region Prices

        /// <summary>
        /// Gets prices from client UI
        /// </summary>
        public static event EventHandler PricesRequested;

        public static event EventHandler<SettingsPricesData> PricesProvided;

        public static void RequestPrices()
        {
            if (PricesRequested == null)
            {
                throw new PlatformNotSupportedException(
                    $"No providers register for {nameof(SettingsTransporter)}.{nameof(RequestPrices)}");
            }

            PricesRequested?.Invoke(null, null);
        }

        public static void ProvidePrices(SettingsPricesData prices)
        {
            PricesProvided?.Invoke(null, prices);
        }

        public static SettingsPricesData GetPriceSettings()
        {
            SettingsPricesData result = null;
            AutoResetEvent resetHandler = new AutoResetEvent(false);
            // Declared as null first so the lambda below can refer to itself and unsubscribe.
            EventHandler<SettingsPricesData> handler = null;
            handler = (sender, data) =>
            {
                // Because of this self-removal, only the first ProvidePrices after subscription
                // reaches this handler, and later values cannot overwrite result.
                PricesProvided -= handler;
                result = data;
                resetHandler.Set();
            };

            PricesProvided += handler;

            RequestPrices();

            resetHandler.WaitOne(10);

            // Still needed on the timeout path, where the handler never ran; when the handler
            // already removed itself, removing it again changes nothing.
            PricesProvided -= handler;

            return result;
        }

        #endregion

        #region SettingsGlobalData

        /// <summary>
        /// Gets Data of Global Settings
        /// </summary>
        public static event EventHandler SettingsGlobalDataRequested;

        public static event EventHandler<SettingsGlobalData> SettingsGlobalDataProvided;

        public static void RequestSettingsGlobalData()
        {
            if (SettingsGlobalDataRequested == null)
            {
                throw new PlatformNotSupportedException(
                    $"No providers register for {nameof(SettingsTransporter)}.{nameof(RequestSettingsGlobalData)}");
            }

            SettingsGlobalDataRequested?.Invoke(null, null);
        }

        public static void ProvideSettingGlobalData(SettingsGlobalData data)
        {
            SettingsGlobalDataProvided?.Invoke(null, data);
        }


        public static SettingsGlobalData GetSettingsGlobalData()
        {
            // Returned as null when the client gives no SettingsGlobalData within 10 ms.
            SettingsGlobalData result = null;

            AutoResetEvent resetHandler = new AutoResetEvent(false);
            EventHandler<SettingsGlobalData> handler = (sender, data) =>
            {
                result = data;
                resetHandler.Set();
            };

            SettingsGlobalDataProvided += handler;

            RequestSettingsGlobalData();

            resetHandler.WaitOne(10);

            SettingsGlobalDataProvided -= handler;

            return result;
        }

        #endregion

        #region FreeProductDataDetailReport

        /// <summary>
        /// Gets Data of Free Products Report type
        /// </summary>
        public static event EventHandler FreeProductDataDetailReportRequest;

        /// <summary>
        /// Carries a Type rather than a data object. GetFreeProductDataDetailReport returns it, or
        /// null when the client does not answer within 10 ms.
        /// </summary>
        public static event EventHandler<Type> FreeProductDataDetailReportProvided;

        public static void RequestFreeProductDataDetailReport()
        {
            if (FreeProductDataDetailReportRequest == null)
            {
                throw new PlatformNotSupportedException(
                    $"No providers register for {nameof(SettingsTransporter)}.{nameof(RequestFreeProductDataDetailReport)}");
            }

            FreeProductDataDetailReportRequest?.Invoke(null, null);
        }

        public static void ProvideFreeProductDataDetailReport(Type income)
        {
            FreeProductDataDetailReportProvided?.Invoke(null, income);
        }

        public static Type GetFreeProductDataDetailReport()
        {
            Type result = null;

            AutoResetEvent resetHandler = new AutoResetEvent(false);
            EventHandler<Type> handler = (sender, report) =>
            {
                result = report;
                resetHandler.Set();
            };

            FreeProductDataDetailReportProvided += handler;

            RequestFreeProductDataDetailReport();

            resetHandler.WaitOne(10);

            FreeProductDataDetailReportProvided -= handler;

            return result;
        }

        #endregion

        #region SettingsApplicationData

        /// <summary>
        /// Gets Data of Application Settings
        /// </summary>
        public static event EventHandler UseHtmlForSpecificationTextsRequested;

        /// <summary>
        /// Raised by ProvideUseHtmlForSpecificationTexts with the client's answer as the boolean
        /// argument.
        /// </summary>
        public static event EventHandler<bool> UseHtmlForSpecificationTextsRequestedProvided;

        /// <summary>
        /// Despite its name, this asks only for the HTML flag, through
        /// UseHtmlForSpecificationTextsRequested.
        /// </summary>
        public static void RequestSettingsApplicationData()
        {
            if (UseHtmlForSpecificationTextsRequested == null)
            {
                throw new PlatformNotSupportedException(
                    $"No providers register for {nameof(SettingsTransporter)}.{nameof(RequestSettingsGlobalData)}");
            }

            UseHtmlForSpecificationTextsRequested?.Invoke(null, null);
        }

        public static void ProvideUseHtmlForSpecificationTexts(bool data)
        {
            UseHtmlForSpecificationTextsRequestedProvided?.Invoke(null, data);
        }

        public static bool GetUseHtmlForSpecificationTexts()
        {
            // A timeout returns false, so a missing answer reads the same as a client saying not
            // to use HTML.
            bool result = false;

            AutoResetEvent resetHandler = new AutoResetEvent(false);
            EventHandler<bool> handler = (sender, data) =>
            {
                result = data;
                resetHandler.Set();
            };

            UseHtmlForSpecificationTextsRequestedProvided += handler;

            RequestSettingsApplicationData();

            resetHandler.WaitOne(10);

            UseHtmlForSpecificationTextsRequestedProvided -= handler;

            return result;
        }

        #endregion
    }
}
