/*
 * Maps the two X-GRILLE order code prefixes, B and C, to their target and older series keys. Both
 * lookups return false with an empty string for any other code, GetSerieName passes the alias
 * through, and GetSerieDueToMarketArea throws.
 */
using CYSADEX.Core.Services;
using System;
using System.Diagnostics.CodeAnalysis;

namespace CYSADEX.Productgroup.GenericAdapter.Converter;

[ExcludeFromCodeCoverage]
internal class AirGrillesConverterHelper : IConverterHelper
{
    public string GetSerieDueToMarketArea(string origSerie)
    {
        throw new NotSupportedException();
    }

    public string GetSerieName(CYSADEX.Core.Model.IOC.IOrderCode orderCode)
    {
        return orderCode.SerieAlias;
    }

    public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
    {
        origSerie = string.Empty;

        if (sourceOrdercode.StartsWith("X-GRILLE-B"))
        {
            origSerie = "<2.3.18X-GRILLE-B";
        }
        else if (sourceOrdercode.StartsWith("X-GRILLE-C"))
        {
            origSerie = "<2.3.18X-GRILLE-C";
        }

        // True only when one of the two prefixes matched and set a key.
        return !string.IsNullOrEmpty(origSerie);
    }

    public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
    {
        targetSerie = string.Empty;

        if (orderCode.StartsWith("X-GRILLE-B"))
        {
            targetSerie = "X-GRILLE-Basic-2014";
        }
        else if (orderCode.StartsWith("X-GRILLE-C"))
        {
            targetSerie = "X-GRILLE-Cover-2014";
        }

        return !string.IsNullOrEmpty(targetSerie);
    }
}
