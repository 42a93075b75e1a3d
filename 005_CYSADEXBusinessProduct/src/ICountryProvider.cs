/*
 * Looks up a Country from its two-letter ISO code string.
 */
using CYSADEX.Core.CYSADEXGlobalization;

public interface ICountryProvider
{
    Country GetCountry(string iso2Code);
}
