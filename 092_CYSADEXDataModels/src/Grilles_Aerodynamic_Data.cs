/*
 * Declares an entity mapped to the Grilles_Aerodynamic_Data table that subclasses
 * Grilles_Aerodynamic_DataLegacy, overrides the inherited properties to attach DisplayName
 * attributes and marks Id as the primary key. After Type and Category, each row holds a run of
 * double values and two ints, and the last four properties are nullable.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

// ReSharper disable once CheckNamespace
namespace CYSADEX.Data.Models

{
  [Table("Grilles_Aerodynamic_Data")]
  public class Grilles_Aerodynamic_Data : Grilles_Aerodynamic_DataLegacy
  {
    /// <summary>
    /// Id
    /// </summary>
    [Key]
    [DisplayName("Id")]
    public override int Id { get; set; }

    /// <summary>
    /// Type
    /// </summary>
    [DisplayName("Type")]
    public override string Type { get; set; }

    /// <summary>
    /// Category is a string here, as in Grilles_Acoustic_Data.
    /// </summary>
    [DisplayName("Category")]
    public override string Category { get; set; }

    [DisplayName("Cv")]
    public override double Cv { get; set; }

    [DisplayName("Ct")]
    public override double Ct { get; set; }

    [DisplayName("K0")]
    public override double K0 { get; set; }

    [DisplayName("K1")]
    public override double K1 { get; set; }

    [DisplayName("K2")]
    public override double K2 { get; set; }

    [DisplayName("K3")]
    public override double K3 { get; set; }

    [DisplayName("K4")]
    public override double K4 { get; set; }

    [DisplayName("K5")]
    public override double K5 { get; set; }

    [DisplayName("K6")]
    public override double K6 { get; set; }

    [DisplayName("K7")]
    public override double K7 { get; set; }

    [DisplayName("K8")]
    public override double K8 { get; set; }

    /// <summary>
    /// DH and DL are ints, while every other numeric property in this class is double or double?.
    /// </summary>
    [DisplayName("DH")]
    public override int DH { get; set; }

    [DisplayName("DL")]
    public override int DL { get; set; }

    [DisplayName("E1")]
    public override double E1 { get; set; }

    [DisplayName("E2")]
    public override double E2 { get; set; }

    [DisplayName("E3")]
    public override double E3 { get; set; }

    [DisplayName("E4")]
    public override double E4 { get; set; }

    [DisplayName("E5")]
    public override double E5 { get; set; }

    /// <summary>
    /// E6, E7, K9 and K10 are double? and may be null, while K0 to K8 and E1 to E5 always hold a
    /// value, so K9 and K10 continue the K series with different nullability.
    /// </summary>
    [DisplayName("E6")]
    public override double? E6 { get; set; }

    [DisplayName("E7")]
    public override double? E7 { get; set; }

    [DisplayName("K9")]
    public override double? K9 { get; set; }

    [DisplayName("K10")]
    public override double? K10 { get; set; }
  }
}
