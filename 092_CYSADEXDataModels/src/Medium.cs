using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models;

/// <summary>
/// Represents a medium entity.
/// </summary>
[Table("Medium")]
public class Medium : MediumLegacy
{
    /// <inheritdoc cref="MediumLegacy.ID" />
    [Key]
    [DisplayName("ID")]
    public override int ID { get; set; }

    /// <inheritdoc cref="MediumLegacy.Serie" />
    [DisplayName("Serie")]
    public override string Serie { get; set; }

    /// <inheritdoc cref="MediumLegacy.Number" />
    [DisplayName("Number")]
    public override int Number { get; set; }

    /// <inheritdoc cref="MediumLegacy.Typ" />
    [DisplayName("Typ")]
    public override int Typ { get; set; }

    /// <inheritdoc cref="MediumLegacy.PhotoKey" />
    [DisplayName("PhotoKey")]
    public override string PhotoKey { get; set; }

    /// <inheritdoc cref="MediumLegacy.Language" />
    [DisplayName("Language")]
    public override string Language { get; set; }

    /// <inheritdoc cref="MediumLegacy.Text" />
    [DisplayName("Text")]
    public override string Text { get; set; }

    /// <inheritdoc cref="MediumLegacy.Options" />
    [DisplayName("Options")]
    public override string Options { get; set; }

    /// <inheritdoc cref="MediumLegacy.FileSmall" />
    [DisplayName("FileSmall")]
    public override string FileSmall { get; set; }

    /// <inheritdoc cref="MediumLegacy.FileLarge" />
    [DisplayName("FileLarge")]
    public override string FileLarge { get; set; }

    /// <inheritdoc cref="MediumLegacy.ExtendedFile" />
    [DisplayName("ExtendedFile")]
    public override string ExtendedFile { get; set; }

    /// <inheritdoc cref="MediumLegacy.PictureTitles" />
    [DisplayName("PictureTitles")]
    public override string PictureTitles { get; set; }

    /// <inheritdoc cref="MediumLegacy.MDSDownloadFileName" />
    [DisplayName("MDSDownloadFileName")]
    public override string MDSDownloadFileName { get; set; }

    /// <inheritdoc cref="MediumLegacy.PimId" />
    [DisplayName("PimId")]
    public override string PimId { get; set; }
}
