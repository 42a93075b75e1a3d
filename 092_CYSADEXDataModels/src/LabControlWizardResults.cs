using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a lab control wizard results entity.
/// </summary>
[Table("LabControlWizardResults")]
public class LabControlWizardResults : LabControlWizardResultsLegacy
{
    /// <inheritdoc cref="LabControlWizardResultsLegacy.Series" />
    [DisplayName("Series")]
    public override string Series { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.SeriesAlias" />
    [DisplayName("SeriesAlias")]
    public override string SeriesAlias { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.Dimension" />
    [DisplayName("Dimension")]
    public override string Dimension { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.Vmin" />
    [DisplayName("Vmin")]
    public override double? Vmin { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.Vmax" />
    [DisplayName("Vmax")]
    public override double? Vmax { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.Vminmin" />
    [DisplayName("Vminmin")]
    public override double? Vminmin { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.Vmaxmin" />
    [DisplayName("Vmaxmin")]
    public override double? Vmaxmin { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.Vminmax" />
    [DisplayName("Vminmax")]
    public override double? Vminmax { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.Vmaxmax" />
    [DisplayName("Vmaxmax")]
    public override double? Vmaxmax { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.RadiatedNoise" />
    [DisplayName("RadiatedNoise")]
    public override string RadiatedNoise { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.GeneratedNoise" />
    [DisplayName("GeneratedNoise")]
    public override string GeneratedNoise { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.Price" />
    [DisplayName("Price")]
    public override double? Price { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.DefaultOrdercodeText" />
    [DisplayName("DefaultOrdercodeText")]
    public override string DefaultOrdercodeText { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.SeriesSort" />
    [DisplayName("SeriesSort")]
    public override int? SeriesSort { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.DimensionSort" />
    [DisplayName("DimensionSort")]
    public override string DimensionSort { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.OmitPrice" />
    [DisplayName("OmitPrice")]
    public override bool OmitPrice { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.VolumeFlow" />
    [DisplayName("VolumeFlow")]
    public override double? VolumeFlow { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.PressureDrop" />
    [DisplayName("PressureDrop")]
    public override int? PressureDrop { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.DataType" />
    [DisplayName("DataType")]
    public override string DataType { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.Id" />
    [DisplayName("Id")]
    public override int Id { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.S" />
    [DisplayName("S")]
    public override int? S { get; set; }

    /// <inheritdoc cref="LabControlWizardResultsLegacy.SD" />
    [DisplayName("SD")]
    public override int? SD { get; set; }
}
