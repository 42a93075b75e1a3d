/*
 * Maps the ProductWizardSelectionCriteria table, with a database-generated Id and
 * ProductSubsegment, Part, Option, OmitSignature and SearchOrder columns.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
	[Table("ProductWizardSelectionCriteria")]
  public class ProductWizardSelectionCriteria : ProductWizardSelectionCriteriaLegacy
  {  
    [DisplayName("Id"), Key, DatabaseGenerated(DatabaseGeneratedOption.Identity)]
    public override int Id{get;set;}
      
    [DisplayName("ProductSubsegment")]
    public override string ProductSubsegment{get;set;}
      
    [DisplayName("Part")]
    public override string Part{get;set;}
      
    [DisplayName("Option")]
    public override string Option{get;set;}
      
    /// <summary>
    /// OmitSignature is a string, so any flag-like use compares text rather than a bool.
    /// </summary>
    [DisplayName("OmitSignature")]
    public override string OmitSignature{get;set;}
      
    /// <summary>
    /// An unset SearchOrder stays 0, the default for int.
    /// </summary>
    [DisplayName("SearchOrder")]
    public override int SearchOrder{get;set;}
      
  }
}
