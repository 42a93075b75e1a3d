/*
 * Maps the ProductWizardSearch_1_Types table. It is close to the silencer-type model, but it adds
 * Oc_p01_o00 and the doubles Vmin and Vmax, and it has no Unit_image or Market.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
  [Table("ProductWizardSearch_1_Types")]
  public class ProductWizardSearch_1_Types : ProductWizardSearch_1_TypesLegacy
  {  
    [DisplayName("Id"), Key, DatabaseGenerated(DatabaseGeneratedOption.Identity)]
    public override int Id{get;set;}
        
    [DisplayName("Type")]
    public override string Type{get;set;}
        
    /// <summary>
    /// Oc_p01_o00 appears here and in the unit-variant model but not in the silencer models, so
    /// code that copies values between these classes has to treat it separately.
    /// </summary>
    [DisplayName("Oc_p01_o00")]
    public override string Oc_p01_o00{get;set;}
        
    [DisplayName("Oc_p01_o01")]
    public override string Oc_p01_o01{get;set;}
        
    [DisplayName("Oc_p02_o01")]
    public override string Oc_p02_o01{get;set;}
        
    [DisplayName("Oc_p02_o02")]
    public override string Oc_p02_o02{get;set;}
        
    [DisplayName("Oc_p02_o03")]
    public override string Oc_p02_o03{get;set;}
        
    [DisplayName("Oc_p04_o01")]
    public override string Oc_p04_o01{get;set;}
        
    /// <summary>
    /// Vmin and Vmax are the only floating-point values in this class; as non-nullable doubles they
    /// always hold a number.
    /// </summary>
    [DisplayName("Vmin")]
    public override double Vmin{get;set;}
        
    [DisplayName("Vmax")]
    public override double Vmax{get;set;}
        
    [DisplayName("Silencer_category")]
    public override string Silencer_category{get;set;}
        
    /// <summary>
    /// Silencer_group_id and Silencer_id are Guids and Silencer_serie_id is an int, all
    /// non-nullable.
    /// </summary>
    [DisplayName("Silencer_group_id")]
    public override System.Guid Silencer_group_id{get;set;}
        
    [DisplayName("Silencer_id")]
    public override System.Guid Silencer_id{get;set;}
        
    [DisplayName("Silencer_serie_id")]
    public override int Silencer_serie_id{get;set;}


  }
}
