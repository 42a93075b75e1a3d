/*
 * Looks up a country by its ISO two-letter code through the injected repository and maps the
 * stored record to the globalization Country model, returning null for a blank or unknown code.
 */
using CYSADEX.Business.Product;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

public class CountryProvider : ICountryProvider
{
    private readonly ILaendercodesRepository _laendercodesRepository;
    public CountryProvider(ILaendercodesRepository laendercodesRepository)
    {
        _laendercodesRepository = laendercodesRepository;
    }
    public CYSADEX.Core.CYSADEXGlobalization.Country GetCountry(string iso2Code)
    {
        if (string.IsNullOrWhiteSpace(iso2Code))
        {
            return null;
        }
        // Normalised so that " de " and "DE" reach the same repository key.
        iso2Code = iso2Code.Trim().ToUpperInvariant();
        var country = _laendercodesRepository.GetByKey(iso2Code);
        if (country == null)
        {
            return null;
        }
        // The country name fills both CountryName and Presentation, and a missing WebMarketAreaId
        // becomes 0.
        return new CYSADEX.Core.CYSADEXGlobalization.Country
        {
            CountryName = country.Country,
            Iso2LetterCode = country.ISO_3166_2letter_code,
            Marketarea4Country = country.Marketarea4Country,
            Presentation = country.Country,
            IsInEuroZone = country.ISO_4217_currency_symbol.Equals("EUR", StringComparison.InvariantCultureIgnoreCase),
            WebMarketAreaId = country.WebMarketAreaId.GetValueOrDefault()
        };
    }
}
