/*
 * Maps attenuator order codes to target and older series keys by prefix, and adjusts aliases that
 * need a trailing "A". GetSerieName adds the "A" to five aliases, which gives the "MKA"-style form
 * the two lookups test as prefixes. Both lookups return false with an empty string when no prefix
 * matches, and GetSerieDueToMarketArea throws.
 */
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Services;
using System;
using System.Diagnostics.CodeAnalysis;
using System.Linq;

namespace CYSADEX.Productgroup.GenericAdapter.Converter;

[ExcludeFromCodeCoverage]
internal class AttenuatorsConverterHelper : IConverterHelper
{
    public string GetSerieName(IOrderCode orderCode)
    {
        // Exact matches only: "MK" becomes "MKA", while "CA" or "MKX" come back unchanged.
        var annoyingACompletitionSerieCodes = new string[] { "MK", "RK", "XK", "MS", "XS" };

        if (annoyingACompletitionSerieCodes.Contains(orderCode.SerieAlias))
        {
            return $"{orderCode.SerieAlias}A";
        }
        return orderCode.SerieAlias;
    }

    public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
    {
        var retVal = true;

        // "CAK" must be tested before "CA", because every CAK code also starts with "CA" and would
        // otherwise get "CA-2014".
        if (orderCode.StartsWith("CAK"))
        {
            targetSerie = "CAK-2014";
        }
        else if (orderCode.StartsWith("CA"))
        {
            targetSerie = "CA-2014";
        }
        else if (orderCode.StartsWith("CB"))
        {
            targetSerie = "CB-2014";
        }
        else if (orderCode.StartsWith("CF"))
        {
            targetSerie = "CF-2014";
        }
        else if (orderCode.StartsWith("CS"))
        {
            targetSerie = "CS-2014";
        }
        else if (orderCode.StartsWith("MKA"))
        {
            // The "A" suffix is dropped in the target name, so "MKA…" maps to "MK-2014".
            targetSerie = "MK-2014";
        }
        else if (orderCode.StartsWith("MSA"))
        {
            targetSerie = "MS-2014";
        }
        else if (orderCode.StartsWith("RKA"))
        {
            targetSerie = "RK-2014";
        }
        else if (orderCode.StartsWith("XKA"))
        {
            targetSerie = "XK-2014";
        }
        else if (orderCode.StartsWith("XSA"))
        {
            targetSerie = "XS-2014";
        }
        else
        {
            retVal = false;
            targetSerie = string.Empty;
        }
        return retVal;
    }

    /// <summary>
    /// Uses the same prefix order as TryGetSerieNameBySerie, keeping "CAK" ahead of "CA". Matched
    /// codes get "&lt;2.4.0" plus the prefix, which keeps the "A" suffix. Example: "CAK200" gives
    /// "&lt;2.4.0CAK".
    /// </summary>
    public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
    {
        var retVal = true;
        origSerie = string.Empty;

        if (sourceOrdercode.StartsWith("CAK"))
        {
            origSerie = "<2.4.0CAK";
        }
        else if (sourceOrdercode.StartsWith("CA"))
        {
            origSerie = "<2.4.0CA";
        }
        else if (sourceOrdercode.StartsWith("CB"))
        {
            origSerie = "<2.4.0CB";
        }
        else if (sourceOrdercode.StartsWith("CF"))
        {
            origSerie = "<2.4.0CF";
        }
        else if (sourceOrdercode.StartsWith("CS"))
        {
            origSerie = "<2.4.0CS";
        }
        else if (sourceOrdercode.StartsWith("MKA"))
        {
            origSerie = "<2.4.0MKA";
        }
        else if (sourceOrdercode.StartsWith("MSA"))
        {
            origSerie = "<2.4.0MSA";
        }
        else if (sourceOrdercode.StartsWith("RKA"))
        {
            origSerie = origSerie = "<2.4.0RKA";
        }
        else if (sourceOrdercode.StartsWith("XKA"))
        {
            origSerie = "<2.4.0XKA";
        }
        else if (sourceOrdercode.StartsWith("XSA"))
        {
            origSerie = "<2.4.0XSA";
        }
        else
        {
            // No prefix matched, so the method reports failure and hands back an empty key.
            retVal = false;
            origSerie = string.Empty;
        }

        return retVal;
    }

    /// <summary>
    /// Not supported for attenuators; every call throws NotSupportedException.
    /// </summary>
    public string GetSerieDueToMarketArea(string origSerie)
    {
        throw new NotSupportedException();
    }
}
