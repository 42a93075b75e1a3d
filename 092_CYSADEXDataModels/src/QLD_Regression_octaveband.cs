/*
 * Maps the QLD_Regression_octaveband table, with one row per frequency and four double values
 * named mS, nS, mD and nD.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
	[Table("QLD_Regression_octaveband")]
  public class QLD_Regression_octaveband : QLD_Regression_octavebandLegacy
  {  
    /// <summary>
    /// frequency is the key and carries no DatabaseGenerated attribute here, unlike the wizard
    /// models; no two rows can share a frequency.
    /// </summary>
    [DisplayName("frequency")]
    [System.ComponentModel.DataAnnotations.Key]
    public override int frequency{get;set;}
      
    [DisplayName("mS")]
    public override double mS{get;set;}
      
    [DisplayName("nS")]
    public override double nS{get;set;}
      
    [DisplayName("mD")]
    public override double mD{get;set;}
      
    [DisplayName("nD")]
    public override double nD{get;set;}
      
  }
}
