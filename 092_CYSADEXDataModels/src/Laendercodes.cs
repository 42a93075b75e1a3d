using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a laendercodes entity.
/// </summary>
[Table("Laendercodes")]
public class Laendercodes : LaendercodesLegacy
{
    /// <inheritdoc cref="LaendercodesLegacy.ISO_3166_2letter_code" />
    [Key]
    [DisplayName("ISO_3166_2letter_code")]
    public override string ISO_3166_2letter_code { get; set; }

    /// <inheritdoc cref="LaendercodesLegacy.ISO_3166_3letter_code" />
    [DisplayName("ISO_3166_3letter_code")]
    [Obsolete("TEST", true)]
    public override string ISO_3166_3letter_code { get; set; }

    /// <inheritdoc cref="LaendercodesLegacy.Country" />
    [DisplayName("Country")]
    public override string Country { get; set; }

    /// <inheritdoc cref="LaendercodesLegacy.Currency_Name" />
    [DisplayName("Currency_Name")]
    [Obsolete("TEST", true)]
    public override string Currency_Name { get; set; }

    /// <inheritdoc cref="LaendercodesLegacy.ISO_4217_currency_symbol" />
    [DisplayName("ISO_4217_currency_symbol")]
    [Obsolete("TEST", true)]
    public override string ISO_4217_currency_symbol { get; set; }

    /// <inheritdoc cref="LaendercodesLegacy.Marketarea4Country" />
    [DisplayName("Marketarea4Country")]
    public override string Marketarea4Country { get; set; }

    /// <inheritdoc cref="LaendercodesLegacy.CYSADEX_Language" />
    [DisplayName("CYSADEX_Language")]
    [Obsolete("TEST", true)]
    public override bool CYSADEX_Language { get; set; }

    /// <inheritdoc cref="LaendercodesLegacy.WindowsLanguage2Letter" />
    [DisplayName("WindowsLanguage2Letter")]
    [Obsolete("TEST", true)]
    public override string WindowsLanguage2Letter { get; set; }

    /// <inheritdoc cref="LaendercodesLegacy.WebMarketAreaId" />
    [DisplayName("WebMarketAreaId")]
    public override int? WebMarketAreaId { get; set; }
}
