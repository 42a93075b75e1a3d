/*
 * Maps the QL_Nozzles table: one row per NozzleType, with two double values.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
	[Table("QL_Nozzles")]
  public class QL_Nozzles : QL_NozzlesLegacy
  {  
    /// <summary>
    /// NozzleType is the key, so each nozzle type appears once and cannot be null.
    /// </summary>
    [DisplayName("NozzleType"), System.ComponentModel.DataAnnotations.Key]
    public override string NozzleType{get;set;}
      
    [DisplayName("DurchlassQuerschnitt")]
    public override double DurchlassQuerschnitt{get;set;}
      
    [DisplayName("XDuese")]
    public override double XDuese{get;set;}
      
  }
}
