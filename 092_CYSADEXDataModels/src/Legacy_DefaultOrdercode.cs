using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Legacy implementation for the <see cref="Legacy_DefaultOrdercode" /> class.
/// </summary>
// ReSharper disable once InconsistentNaming
[Table("DefaultOrdercode")]
// ReSharper disable once ClassNeverInstantiated.Global
public class Legacy_DefaultOrdercode : Legacy_DefaultOrdercodeLegacy
{
    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Serie" />
    public override string Serie { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.DefaultOrdercode" />
    public override string DefaultOrdercode { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.SerieAlias" />
    public override string SerieAlias { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Valid" />
    public override bool Valid { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Flags" />
    public override string Flags { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Tooltips" />
    public override string Tooltips { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.OptionFlags" />
    public override string OptionFlags { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.GeometrieCode" />
    public override int? GeometrieCode { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Productgroup" />
    public override string Productgroup { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.APO" />
    public override bool APO { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Australia" />
    public override bool Australia { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria" />
    public override bool Austria { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria_Albania" />
    public override bool Austria_Albania { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria_BosniaHerigowia" />
    public override bool Austria_BosniaHerigowia { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria_Bulgaria" />
    public override bool Austria_Bulgaria { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria_Croatia" />
    public override bool Austria_Croatia { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria_CzechRepublic" />
    public override bool Austria_CzechRepublic { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria_Macedonia" />
    public override bool Austria_Macedonia { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria_Hungary" />
    public override bool Austria_Hungary { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria_Romania" />
    public override bool Austria_Romania { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria_Poland" />
    public override bool Austria_Poland { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria_Serbia" />
    public override bool Austria_Serbia { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria_Slovakia" />
    public override bool Austria_Slovakia { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Austria_Slovenia" />
    public override bool Austria_Slovenia { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Baltikum" />
    public override bool Baltikum { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Belgium" />
    public override bool Belgium { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Brazil" />
    public override bool Brazil { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.China" />
    public override bool China { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.CIS" />
    public override bool CIS { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Denmark" />
    public override bool Denmark { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Egypt" />
    public override bool Egypt { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Finland" />
    public override bool Finland { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.France" />
    public override bool France { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Germany" />
    public override bool Germany { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Greece" />
    public override bool Greece { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Iceland" />
    public override bool Iceland { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.India" />
    public override bool India { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Israel" />
    public override bool Israel { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Italy" />
    public override bool Italy { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Malta" />
    public override bool Malta { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Netherlands" />
    public override bool Netherlands { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Pakistan" />
    public override bool Pakistan { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Portugal" />
    public override bool Portugal { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Russia" />
    public override bool Russia { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.SouthAfrica" />
    public override bool SouthAfrica { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Spain" />
    public override bool Spain { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Sweden" />
    public override bool Sweden { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Switzerland" />
    public override bool Switzerland { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Turkey" />
    public override bool Turkey { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.UAE" />
    public override bool UAE { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.UAE_Cyprus" />
    public override bool UAE_Cyprus { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.UK" />
    public override bool UK { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.USA" />
    public override bool USA { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.DE" />
    public override bool DE { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.EN" />
    public override bool EN { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.FR" />
    public override bool FR { get; set; }

    /// <inheritdoc cref="Legacy_DefaultOrdercodeLegacy.Norway" />
    public override bool Norway { get; set; }
}
