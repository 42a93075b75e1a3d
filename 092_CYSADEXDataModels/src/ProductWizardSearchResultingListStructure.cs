/*
 * Maps rows of the ProductWizardSearchResultingListStructure table; like the other wizard models,
 * it only overrides base-class members to add mapping and display attributes.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
  /// <summary>
  /// The table name is given explicitly, so renaming the class leaves the mapping unchanged.
  /// </summary>
  [Table("ProductWizardSearchResultingListStructure")]
  public class ProductWizardSearchResultingListStructure : ProductWizardSearchResultingListStructureLegacy
  {  
    [DisplayName("Id"), Key, DatabaseGenerated(DatabaseGeneratedOption.Identity)]
    public override int Id{get;set;}

    [DisplayName("List_Type")]
    public override string List_Type{get;set;}

    [DisplayName("Column_Name")]
    public override string Column_Name{get;set;}

    [DisplayName("Column_Alias")]
    public override string Column_Alias{get;set;}

    /// <summary>
    /// Column_Width and SearchOrder are ints, so an object created without setting them holds 0.
    /// </summary>
    [DisplayName("Column_Width")]
    public override int Column_Width{get;set;}

    [DisplayName("SearchOrder")]
    public override int SearchOrder{get;set;}

  }
}
