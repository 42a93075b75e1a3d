/*
 * Maps the ProductWizardSearch_1_SilencerTypes table: an identity key, a run of Oc_pNN_oNN string
 * columns, descriptive strings, and two Guid identifiers and one int identifier.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
  [Table("ProductWizardSearch_1_SilencerTypes")]
  public class ProductWizardSearch_1_SilencerTypes : ProductWizardSearch_1_SilencerTypesLegacy
  {  
    [DisplayName("Id"), Key, DatabaseGenerated(DatabaseGeneratedOption.Identity)]
    public override int Id{get;set;}
        
    /// <summary>
    /// Each DisplayName repeats its property name exactly, so changing a label means editing the
    /// attribute, and renaming a property does not change the label.
    /// </summary>
    [DisplayName("Type")]
    public override string Type{get;set;}
        
    /// <summary>
    /// The Oc_p01 columns run from o01 to o03, while p03 and p04 have only o01. Adding a column
    /// needs a matching virtual or abstract member in the base class, because override must replace
    /// one.
    /// </summary>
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
        
    [DisplayName("Market")]
    public override string Market{get;set;}
        
    /// <summary>
    /// Guid and int are value types, so Silencer_id, Silencer_serie_id and SilencerGroupId can
    /// never be null in the model.
    /// </summary>
    [DisplayName("Silencer_id")]
    public override System.Guid Silencer_id{get;set;}
        
    [DisplayName("Silencer_serie_id")]
    public override int Silencer_serie_id{get;set;}


    /// <summary>
    /// SilencerGroupId has no underscore, unlike Silencer_group_id in ProductWizardSearch_1_Types,
    /// so shared code cannot match the two by name.
    /// </summary>
    [DisplayName("SilencerGroupId")]
    public override System.Guid SilencerGroupId{get;set;}

    [DisplayName("SilencerType")]
    public override string SilencerType{get;set;}

  }
}
