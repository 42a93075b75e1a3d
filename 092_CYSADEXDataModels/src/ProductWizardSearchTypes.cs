/*
 * Maps the ProductWizardSearchTypes table, with the same ProductSubsegment, MyKey and SearchOrder
 * columns as ProductWizardSearchOptions but a Type string in place of the option columns.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
	[Table("ProductWizardSearchTypes")]
  public class ProductWizardSearchTypes : ProductWizardSearchTypesLegacy
  {  
    /// <summary>
    /// The database generates this identity key, so callers do not set it before inserting.
    /// </summary>
    [DisplayName("Id"), Key, DatabaseGenerated(DatabaseGeneratedOption.Identity)]
    public override int Id{get;set;}
      
    [DisplayName("ProductSubsegment")]
    public override string ProductSubsegment{get;set;}
      
    [DisplayName("MyKey")]
    public override string MyKey{get;set;}
      
    [DisplayName("Type")]
    public override string Type{get;set;}
      
    [DisplayName("SearchOrder")]
    public override int SearchOrder{get;set;}
      
  }
}
