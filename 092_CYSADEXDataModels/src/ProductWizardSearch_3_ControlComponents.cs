/*
 * Maps ProductWizardSearch_3_ControlComponents, the widest model here. It holds Oc_pNN_oNN strings
 * for parts 04 to 15, component descriptors, check and limit values, doubles named Lw, Lp and
 * Dp_st_min, and a user-set flag next to a user input string.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
  [Table("ProductWizardSearch_3_ControlComponents")]
  public class ProductWizardSearch_3_ControlComponents : ProductWizardSearch_3_ControlComponentsLegacy
  {  
    /// <summary>
    /// The database assigns this identity key, so objects built for insert leave it at 0.
    /// </summary>
    [DisplayName("Id"), Key, DatabaseGenerated(DatabaseGeneratedOption.Identity)]
    public override int Id{get;set;}
        
    /// <summary>
    /// Part numbers are not contiguous: the columns go p04, p05, p07, p10, then p12 to p15. Only
    /// p12 starts at o00, and it runs up to o05.
    /// </summary>
    [DisplayName("Oc_p04_o01")]
    public override string Oc_p04_o01{get;set;}
        
    [DisplayName("Oc_p05_o01")]
    public override string Oc_p05_o01{get;set;}
        
    [DisplayName("Oc_p05_o02")]
    public override string Oc_p05_o02{get;set;}
        
    [DisplayName("Oc_p07_o01")]
    public override string Oc_p07_o01{get;set;}
        
    [DisplayName("Oc_p10_o01")]
    public override string Oc_p10_o01{get;set;}
        
    [DisplayName("Oc_p10_o02")]
    public override string Oc_p10_o02{get;set;}
        
    [DisplayName("Oc_p10_o03")]
    public override string Oc_p10_o03{get;set;}
        
    [DisplayName("Oc_p12_o00")]
    public override string Oc_p12_o00{get;set;}
        
    [DisplayName("Oc_p12_o01")]
    public override string Oc_p12_o01{get;set;}
        
    [DisplayName("Oc_p12_o02")]
    public override string Oc_p12_o02{get;set;}
        
    [DisplayName("Oc_p12_o03")]
    public override string Oc_p12_o03{get;set;}
        
    [DisplayName("Oc_p12_o04")]
    public override string Oc_p12_o04{get;set;}
        
    [DisplayName("Oc_p12_o05")]
    public override string Oc_p12_o05{get;set;}
        
    [DisplayName("Oc_p13_o01")]
    public override string Oc_p13_o01{get;set;}
        
    [DisplayName("Oc_p13_o02")]
    public override string Oc_p13_o02{get;set;}
        
    [DisplayName("Oc_p13_o03")]
    public override string Oc_p13_o03{get;set;}
        
    [DisplayName("Oc_p13_o04")]
    public override string Oc_p13_o04{get;set;}
        
    [DisplayName("Oc_p14_o01")]
    public override string Oc_p14_o01{get;set;}
        
    [DisplayName("Oc_p15_o01")]
    public override string Oc_p15_o01{get;set;}
        
    [DisplayName("Oc_p15_o02")]
    public override string Oc_p15_o02{get;set;}
        
    /// <summary>
    /// Actuator, Analogue, Digital and the descriptors after them are plain strings, and no
    /// attribute here limits their length or content.
    /// </summary>
    [DisplayName("Actuator")]
    public override string Actuator{get;set;}
        
    [DisplayName("Analogue")]
    public override string Analogue{get;set;}
        
    [DisplayName("Digital")]
    public override string Digital{get;set;}
        
    [DisplayName("Medium")]
    public override string Medium{get;set;}
        
    [DisplayName("Variant_configurable")]
    public override string Variant_configurable{get;set;}
        
    /// <summary>
    /// qvRangeGroup starts with a lower-case letter, unlike its neighbours, so reflection or
    /// string-based lookups must use that exact casing.
    /// </summary>
    [DisplayName("qvRangeGroup")]
    public override string qvRangeGroup{get;set;}
        
    [DisplayName("Transducer")]
    public override string Transducer{get;set;}
        
    [DisplayName("Characteristic")]
    public override string Characteristic{get;set;}
        
    [DisplayName("EM_supply")]
    public override string EM_supply{get;set;}
        
    [DisplayName("EM_comm")]
    public override string EM_comm{get;set;}
        
    [DisplayName("EM_zero")]
    public override string EM_zero{get;set;}
        
    [DisplayName("Attachment_image")]
    public override string Attachment_image{get;set;}
        
    [DisplayName("Oc_text")]
    public override string Oc_text{get;set;}


    /// <summary>
    /// Counter is a non-nullable int, so an unset value is 0.
    /// </summary>
    [DisplayName("Counter")]
    public override int Counter{get;set;}

    [DisplayName("Action")]
    public override string Action{get;set;}

    /// <summary>
    /// AirChk, CaseChk, DpMinChk and RoomChk are strings rather than bools, so tests on them
    /// compare text.
    /// </summary>
    [DisplayName("AirChk")]
    public override string AirChk{get;set;}

    [DisplayName("CaseChk")]
    public override string CaseChk{get;set;}

    [DisplayName("DpMinChk")]
    public override string DpMinChk{get;set;}

    [DisplayName("RoomChk")]
    public override string RoomChk{get;set;}

    /// <summary>
    /// OutleVMin and OutleVMax are strings, unlike the double Vmin and Vmax of
    /// ProductWizardSearch_1_Types, so numeric comparisons need parsing first.
    /// </summary>
    [DisplayName("OutleVMin")]
    public override string OutleVMin{get;set;}

    [DisplayName("OutleVMax")]
    public override string OutleVMax{get;set;}

    /// <summary>
    /// AirLw, AirLp, CaseLw, CaseLp and Dp_st_min are non-nullable doubles, so each always holds a
    /// number, 0 if never set.
    /// </summary>
    [DisplayName("AirLw")]
    public override double AirLw{get;set;}

    [DisplayName("AirLp")]
    public override double AirLp{get;set;}

    [DisplayName("CaseLw")]
    public override double CaseLw{get;set;}

    [DisplayName("CaseLp")]
    public override double CaseLp{get;set;}

    [DisplayName("Dp_st_min")]
    public override double Dp_st_min{get;set;}

    [DisplayName("AirSpeed")]
    public override string AirSpeed{get;set;}

    [DisplayName("ClosingDamper")]
    public override string ClosingDamper{get;set;}

    /// <summary>
    /// IsSetByUser is a non-nullable bool that defaults to false; nothing in this class links it to
    /// the string UserInputValue below.
    /// </summary>
    [DisplayName("IsSetByUser")]
    public override bool IsSetByUser{get;set;}

    [DisplayName("UserInputValue")]
    public override string UserInputValue{get;set;}

    [DisplayName("Type")]
    public override string Type{get;set;}

  }
}
