/*
 * Maps rows of the ProductWizardSearchOptions table to objects, and each property overrides a
 * member of ProductWizardSearchOptionsLegacy so that the annotations attach to this class.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
	[Table("ProductWizardSearchOptions")]
  public class ProductWizardSearchOptions : ProductWizardSearchOptionsLegacy
  {  
    /// <summary>
    /// Key plus Identity means the database assigns Id when a row is inserted, so a new object
    /// leaves it at 0.
    /// </summary>
    [DisplayName("Id"), Key, DatabaseGenerated(DatabaseGeneratedOption.Identity)]
    public override int Id{get;set;}
      
    [DisplayName("ProductSubsegment")]
    public override string ProductSubsegment{get;set;}
      
    [DisplayName("MyKey")]
    public override string MyKey{get;set;}
      
    [DisplayName("OC_part")]
    public override string OC_part{get;set;}
      
    [DisplayName("OC_option")]
    public override string OC_option{get;set;}
      
    [DisplayName("Option")]
    public override string Option{get;set;}
      
    /// <summary>
    /// SearchOrder is a non-nullable int, so an unset value stays 0 rather than null.
    /// </summary>
    [DisplayName("SearchOrder")]
    public override int SearchOrder{get;set;}
      
  }
}
