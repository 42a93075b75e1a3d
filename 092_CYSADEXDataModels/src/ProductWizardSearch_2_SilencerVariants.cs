/*
 * Maps the ProductWizardSearch_2_SilencerVariants table. Its columns match
 * ProductWizardSearch_1_SilencerTypes, except that Silencer_variant takes the place of
 * SilencerGroupId and SilencerType.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
  [Table("ProductWizardSearch_2_SilencerVariants")]
  public class ProductWizardSearch_2_SilencerVariants : ProductWizardSearch_2_SilencerVariantsLegacy
  {  
    /// <summary>
    /// The database assigns this identity key. Nothing in this class marks any of the string
    /// columns below as required.
    /// </summary>
    [DisplayName("Id"), Key, DatabaseGenerated(DatabaseGeneratedOption.Identity)]
    public override int Id{get;set;}
        
    [DisplayName("Type")]
    public override string Type{get;set;}
        
    [DisplayName("Oc_p01_o01")]
    public override string Oc_p01_o01{get;set;}
        
    [DisplayName("Oc_p01_o02")]
    public override string Oc_p01_o02{get;set;}

    [DisplayName("Oc_p01_o03")]
    public override string Oc_p01_o03{get;set;}

    [DisplayName("Oc_p02_o01")]
    public override string Oc_p02_o01{get;set;}
        
    [DisplayName("Oc_p02_o02")]
    public override string Oc_p02_o02{get;set;}
        
    [DisplayName("Oc_p02_o03")]
    public override string Oc_p02_o03{get;set;}
        
    [DisplayName("Oc_p02_o04")]
    public override string Oc_p02_o04{get;set;}
        
    [DisplayName("Oc_p03_o01")]
    public override string Oc_p03_o01{get;set;}
        
    [DisplayName("Oc_p04_o01")]
    public override string Oc_p04_o01{get;set;}
        
    [DisplayName("Silencer_category")]
    public override string Silencer_category{get;set;}
        
    [DisplayName("Unit_image")]
    public override string Unit_image{get;set;}
        
    [DisplayName("Oc_text")]
    public override string Oc_text{get;set;}
        
    /// <summary>
    /// Silencer_variant is the one column this model has that the silencer-type model lacks; it is
    /// a plain string.
    /// </summary>
    [DisplayName("Silencer_variant")]
    public override string Silencer_variant{get;set;}
        
    [DisplayName("Market")]
    public override string Market{get;set;}
        
    /// <summary>
    /// Silencer_id is a non-nullable Guid and Silencer_serie_id is a non-nullable int, so every
    /// object carries a value for both.
    /// </summary>
    [DisplayName("Silencer_id")]
    public override System.Guid Silencer_id{get;set;}
        
    [DisplayName("Silencer_serie_id")]
    public override int Silencer_serie_id{get;set;}


  }
}
