/*
 * Maps the RALName table, pairing a Sprache value and a Number with a Name; Number has the same
 * name and string type as in RAL.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
	[Table("RALName")]
  public class RALName : RALNameLegacy
  {  
    [DisplayName("Sprache")]
    public override string Sprache{get;set;}
      
    [DisplayName("Number")]
    public override string Number{get;set;}
      
    [DisplayName("Name")]
    public override string Name{get;set;}
      
  }
}
