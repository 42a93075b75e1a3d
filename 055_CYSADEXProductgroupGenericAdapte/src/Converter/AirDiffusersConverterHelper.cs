/*
 * Maps air diffuser order codes to series names by prefix. TryGetSerieNameBySerie gives the target
 * series, which is mostly the prefix plus "-2014". TryGetOrigSerieBySerie gives the older series
 * key, and GetSerieName returns the order code's SerieAlias unchanged. Both lookups test prefixes
 * in a fixed order and nest longer prefixes inside shorter ones, so the more specific code wins.
 * For the VSD15, VSD35 and VSD50 families, and for ADD in the older lookup, the result also
 * depends on the project country, read from the settings service at each call.
 */
using CommonServiceLocator;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using System;
using System.Diagnostics.CodeAnalysis;
using System.Linq;

namespace CYSADEX.Productgroup.GenericAdapter.Converter;

/// <summary>
/// Stateless helper with no fields, so one instance can serve any number of lookups.
/// </summary>
[ExcludeFromCodeCoverage]
internal class AirDiffusersConverterHelper : IConverterHelper
{
    internal AirDiffusersConverterHelper()
    {
    }

    /// <summary>
    /// Returns true with a target series for a known prefix, and false with an empty string
    /// otherwise. A null orderCode throws at the first StartsWith. Example: "DLQL-600" passes the
    /// "DLQ" test, then the inner "DLQL" test, giving "DLQL-2014".
    /// </summary>
    public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
    {
        var retVal = true;

        if (orderCode.StartsWith("AIRNAMIC"))
        {
            targetSerie = "AIRNAMIC-2014";
        }
        else if (orderCode.StartsWith("ADLQ"))
        {
            targetSerie = "ADLQ-AK-2014";
        }
        else if (orderCode.StartsWith("ADLR"))
        {
            targetSerie = "ADLR-2014";
        }
        else if (orderCode.StartsWith("ADD"))
        {
            targetSerie = "ADD-2014";
        }
        else if (orderCode.StartsWith("AF"))
        {
            targetSerie = "AF-2014";
        }
        else if (orderCode.StartsWith("AH"))
        {
            targetSerie = "AH-2014";
        }
        else if (orderCode.StartsWith("ASL"))
        {
            targetSerie = "ASL-2014";
        }
        else if (orderCode.StartsWith("AT"))
        {
            targetSerie = "AT-2014";
        }
        else if (orderCode.StartsWith("AWT"))
        {
            targetSerie = "AWT-2014";
        }
        else if (orderCode.StartsWith("DCS"))
        {
            targetSerie = "DCS-2014";
        }
        else if (orderCode.StartsWith("DLQ"))
        {
            // The longer prefix is tested inside the shorter one, so a plain "DLQ" code reaches
            // the else branch and gets "DLQ-2014".
            if (orderCode.StartsWith("DLQL"))
            {
                targetSerie = "DLQL-2014";
            }
            else
            {
                targetSerie = "DLQ-2014";
            }
        }
        else if (orderCode.StartsWith("FD"))
        {
            if (orderCode.StartsWith("FDE"))
            {
                // FDE codes get the text "DISCONTINUED" while the method still returns true, so
                // callers must read the string and not only the result.
                targetSerie = "DISCONTINUED";
            }
            else
            {
                targetSerie = "FD-2014";
            }
        }
        else if (orderCode.StartsWith("KS"))
        {
            targetSerie = "KS-2014";
        }
        else if (orderCode.StartsWith("RA"))
        {
            targetSerie = "RA-2014";
        }
        else if (orderCode.StartsWith("RFD"))
        {
            targetSerie = "RFD-2014";
        }
        else if (orderCode.StartsWith("SL"))
        {
            targetSerie = "SL-2014";
        }
        else if (orderCode.StartsWith("TDF"))
        {
            targetSerie = "TDF-2014";
        }
        else if (orderCode.StartsWith("TDV"))
        {
            targetSerie = "TDV-2014";
        }
        else if (orderCode.StartsWith("TR"))
        {
            // "TRS" must be tested before falling back to "TR", since every TRS code also starts
            // with "TR".
            if (orderCode.StartsWith("TRS"))
            {
                targetSerie = "TRS-2014";
            }
            else
            {
                targetSerie = "TR-2014";
            }
        }
        else if (orderCode.StartsWith("VAT"))
        {
            targetSerie = "VAT-2014";
        }
        else if (orderCode.StartsWith("VD"))
        {
            // VDL, VDR and VDW are split off first; any other code starting "VD" becomes
            // "VD-2014".
            if (orderCode.StartsWith("VDL"))
            {
                targetSerie = "VDL-2014";
            }
            else if (orderCode.StartsWith("VDR"))
            {
                targetSerie = "VDR-2014";
            }
            else if (orderCode.StartsWith("VDW"))
            {
                targetSerie = "VDW-2014";
            }
            else
            {
                targetSerie = "VD-2014";
            }
        }
        else if (orderCode.StartsWith("VSD15"))
        {
            // The country list is plain text, and the test asks whether the project country name
            // occurs anywhere within that text.
            var availableCountries = "Spain, UK, Portugal";
            // EP variants map to their own series in every country; only the other VSD15 codes go
            // through the country test.
            if (orderCode.StartsWith("VSD15-EP"))
            {
                targetSerie = "VSD15-EP-2014";
            }
            else if (availableCountries.Contains(GetProjectCountry()))
            {
                targetSerie = "VSD15-2014";
            }
            else
            {
                targetSerie = "DISCONTINUED";
            }
        }
        else if (orderCode.StartsWith("VSD35"))
        {
            var availableCountries = "Spain, UK, APO, Australia, China, India, Portugal, United States";
            if (orderCode.StartsWith("VSD35-EP"))
            {
                targetSerie = "VSD35-EP-2014";
            }
            else if (availableCountries.Contains(GetProjectCountry()))
            {
                targetSerie = "VSD35-2014";
            }
            else
            {
                targetSerie = "DISCONTINUED";
            }
        }
        else if (orderCode.StartsWith("VSD50"))
        {
            // VSD50 splits by country: Spain and UK give "VSD50_ES-2014", the countries in the
            // second list give "VSD50-2014", and any other country gives "DISCONTINUED".
            // GetProjectCountry can run twice here, once for each list.
            var spanishCountries = "Spain, UK";
            var otherCountries = "APO, Australia, Brazil, China, India, Portugal, United States";
            if (orderCode.StartsWith("VSD50-EP"))
            {
                targetSerie = "VSD50-EP-2014";
            }
            else if (spanishCountries.Contains(GetProjectCountry()))
            {
                targetSerie = "VSD50_ES-2014";
            }
            else if (otherCountries.Contains(GetProjectCountry()))
            {
                targetSerie = "VSD50-2014";
            }
            else
            {
                targetSerie = "DISCONTINUED";
            }
        }
        else if (orderCode.StartsWith("WD"))
        {
            targetSerie = "WD-2014";
        }
        else if (orderCode.StartsWith("XARTO"))
        {
            targetSerie = "XARTO-2014";
        }
        else
        {
            // No prefix matched, so the method reports failure and hands back an empty series.
            retVal = false;
            targetSerie = string.Empty;
        }
        return retVal;
    }

    /// <summary>
    /// Reads Marketarea4Country from the unit settings on every call, so a country change in
    /// settings applies to the next lookup without rebuilding the helper.
    /// </summary>
    private static string GetProjectCountry()
    {
        ServiceLocator.Current.GetInstance<INodeDescriptionRepository>();
        return ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>(null).CountryObject.Marketarea4Country;
    }

    /// <summary>
    /// Returns the older series key for a source order code. Unlike the target lookup, a code
    /// matching no listed prefix still succeeds with "TAKE_ORIGINAL". The result is true exactly
    /// when origSerie ends up non-empty.
    /// </summary>
    public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
    {
        origSerie = string.Empty;

        if (sourceOrdercode.StartsWith("AIRNAMIC"))
        {
            origSerie = "<2.3.0AIRNAMIC";
        }
        else if (sourceOrdercode.StartsWith("ADLR"))
        {
            origSerie = "<2.3.0ADLR";
        }
        else if (sourceOrdercode.StartsWith("ADD"))
        {
            // ADD depends only on the market area, which GetOrigSerieDueToMarketArea resolves.
            origSerie = GetOrigSerieDueToMarketArea("ADD");
        }
        else if (sourceOrdercode.StartsWith("ADLQ"))
        {
            origSerie = "<2.3.0ADLQ";
        }
        else if (sourceOrdercode.StartsWith("AF"))
        {
            origSerie = "<2.3.0AF";
        }
        else if (sourceOrdercode.StartsWith("AH"))
        {
            origSerie = "<2.3.0AH";
        }
        else if (sourceOrdercode.StartsWith("ASL"))
        {
            origSerie = "<2.3.0ASL";
        }
        else if (sourceOrdercode.StartsWith("AT"))
        {
            origSerie = "<2.3.0AT";
        }
        else if (sourceOrdercode.StartsWith("AWT"))
        {
            origSerie = "<2.3.0AWT";
        }
        else if (sourceOrdercode.StartsWith("DCS"))
        {
            origSerie = "<2.3.0DCS";
        }
        else if (sourceOrdercode.StartsWith("DLQ"))
        {
            if (sourceOrdercode.StartsWith("DLQL"))
            {
                origSerie = "<2.3.0DLQL";
            }
            else
            {
                origSerie = "<2.3.0DLQ";
            }
        }
        else if (sourceOrdercode.StartsWith("FD"))
        {
            if (sourceOrdercode.StartsWith("FDE"))
            {
                origSerie = "DISCONTINUED";
            }
            else
            {
                origSerie = "<2.3.0FD";
            }
        }
        else if (sourceOrdercode.StartsWith("KS"))
        {
            origSerie = "<2.19.0KSGen";
        }
        else if (sourceOrdercode.StartsWith("RA"))
        {
            origSerie = "<2.6.3RA";
        }
        else if (sourceOrdercode.StartsWith("RFD"))
        {
            origSerie = "<2.3.0RFD";
        }
        else if (sourceOrdercode.StartsWith("SL"))
        {
            origSerie = "<2.3.0SL";
        }
        else if (sourceOrdercode.StartsWith("TDF"))
        {
            origSerie = "<2.3.0TDF";
        }
        else if (sourceOrdercode.StartsWith("TDV"))
        {
            origSerie = "<2.3.0TDV";
        }
        else if (sourceOrdercode.StartsWith("TR"))
        {
            if (sourceOrdercode.StartsWith("TRS"))
            {
                origSerie = "<2.3.0TRS";
            }
            else
            {
                origSerie = "<2.3.0TR";
            }
        }
        else if (sourceOrdercode.StartsWith("VAT"))
        {
            origSerie = "<2.3.0VAT";
        }
        else if (sourceOrdercode.StartsWith("VD"))
        {
            if (sourceOrdercode.StartsWith("VDL"))
            {
                origSerie = "<2.3.0VDL";
            }
            else if (sourceOrdercode.StartsWith("VDR"))
            {
                origSerie = "<2.3.0VDR";
            }
            else if (sourceOrdercode.StartsWith("VDW"))
            {
                origSerie = "<2.3.0VDW";
            }
            else
            {
                origSerie = "<2.3.0VD";
            }
        }
        else if (sourceOrdercode.StartsWith("VSD15"))
        {
            // There is no EP branch here, so VSD15-EP codes take the same country test as plain
            // VSD15 codes.
            if ("Spain, UK, Portugal".Contains(GetProjectCountry()))
            {
                origSerie = "<2.3.0VSD15";
            }
            else
            {
                origSerie = "DISCONTINUED";
            }
        }
        else if (sourceOrdercode.StartsWith("VSD35"))
        {
            if ("Spain, UK, APO, Australia, China, India, Portugal, United States".Contains(GetProjectCountry()))
            {
                origSerie = "<2.3.0VSD35";
            }
            else
            {
                origSerie = "DISCONTINUED";
            }
        }
        else if (sourceOrdercode.StartsWith("VSD50"))
        {
            // This single list joins both VSD50 country groups from the target lookup.
            // GetOrigSerieDueToMarketArea then decides between the _ES key and the plain key.
            if ("Spain, UK, Portugal, APO, Australia, Brazil, China, India, United States".Contains(GetProjectCountry()))
            {
                origSerie = GetOrigSerieDueToMarketArea("VSD50");
            }
            else
            {
                origSerie = "DISCONTINUED";
            }
        }
        else if (sourceOrdercode.StartsWith("WD"))
        {
            origSerie = "<2.4.0WD";
        }
        else if (sourceOrdercode.StartsWith("XARTO"))
        {
            origSerie = "<2.3.0XARTO";
        }
        else if (sourceOrdercode.StartsWith("W-Q"))
        {
            origSerie = "DISCONTINUED";
        }
        else if (!sourceOrdercode.StartsWith("DUK") && !sourceOrdercode.StartsWith("TJN"))
        {
            origSerie = "TAKE_ORIGINAL";
        }

        return !string.IsNullOrEmpty(origSerie);
    }

    /// <summary>
    /// The alias is passed through unchanged for diffusers.
    /// </summary>
    public string GetSerieName(IOrderCode orderCode)
    {
        return orderCode.SerieAlias;
    }

    /// <summary>
    /// Resolves the market-dependent key for ADD and VSD50 by exact equality against small arrays.
    /// Example: ADD with market area "Brazil" gives "&lt;2.3.0ADD", and any other area gives
    /// "NO_MORE_AVAILABLE_IN_MARKET_AREA". Any other input is returned unchanged.
    /// </summary>
    private string GetOrigSerieDueToMarketArea(string origSerie)
    {
        var marketArea = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>(null).CountryObject.Marketarea4Country;
        var serie = origSerie;

        if (origSerie.StartsWith("ADD"))
        {
            if (new[] { "Brazil" }.Contains(marketArea))
            {
                serie = "<2.3.0ADD";
            }
            else
            {
                serie = "NO_MORE_AVAILABLE_IN_MARKET_AREA";
            }
        }
        else if (origSerie.StartsWith("VSD50"))
        {
            // Spain or UK gives "<2.3.0VSD50_ES". Every other area gets "<2.3.0VSD50", since the
            // caller has already filtered the countries.
            if (new[] { "Spain", "UK" }.Contains(marketArea))
            {
                serie = "<2.3.0VSD50_ES";
            }
            else
            {
                serie = "<2.3.0VSD50";
            }
        }
        return serie;
    }

    /// <summary>
    /// Not supported for this product group; every call throws NotSupportedException.
    /// </summary>
    public string GetSerieDueToMarketArea(string origSerie)
    {
        throw new NotSupportedException();
    }
}
