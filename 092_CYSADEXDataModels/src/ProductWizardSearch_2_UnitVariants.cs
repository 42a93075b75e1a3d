/*
 * Maps ProductWizardSearch_2_UnitVariants, the widest step-2 model. Besides the Oc_ columns it
 * stores descriptive strings and a second Oc2_ group, and, unlike the silencer models, it has no
 * Guid or int identifiers apart from Id.
 */
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
  [Table("ProductWizardSearch_2_UnitVariants")]
  public class ProductWizardSearch_2_UnitVariants : ProductWizardSearch_2_UnitVariantsLegacy
  {  
    /// <summary>
    /// The database assigns this identity key on insert; it is the only non-string property in the
    /// class.
    /// </summary>
    [DisplayName("Id"), Key, DatabaseGenerated(DatabaseGeneratedOption.Identity)]
    public override int Id{get;set;}

    [DisplayName("Type")]
    public override string Type{get;set;}

    /// <summary>
    /// Oc_p01 runs from o00 to o04 here, wider than in the silencer models, while Oc_p02 stops at
    /// o03.
    /// </summary>
    [DisplayName("Oc_p01_o00")]
    public override string Oc_p01_o00{get;set;}

    [DisplayName("Oc_p01_o01")]
    public override string Oc_p01_o01{get;set;}

    [DisplayName("Oc_p01_o02")]
    public override string Oc_p01_o02{get;set;}

    [DisplayName("Oc_p01_o03")]
    public override string Oc_p01_o03{get;set;}

    [DisplayName("Oc_p01_o04")]
    public override string Oc_p01_o04{get;set;}

    [DisplayName("Oc_p02_o01")]
    public override string Oc_p02_o01{get;set;}
        
    [DisplayName("Oc_p02_o02")]
    public override string Oc_p02_o02{get;set;}
        
    [DisplayName("Oc_p02_o03")]
    public override string Oc_p02_o03{get;set;}
        
    [DisplayName("Oc_p03_o01")]
    public override string Oc_p03_o01{get;set;}
        
    [DisplayName("Oc_p04_o01")]
    public override string Oc_p04_o01{get;set;}
        
    [DisplayName("Construction")]
    public override string Construction{get;set;}
        
    [DisplayName("Size")]
    public override string Size{get;set;}
        
    /// <summary>
    /// VDI6022 and the other descriptive values, such as Construction, Size, Case_leakage and
    /// Damper_leakage, are stored as strings, so any numeric or yes/no use has to parse the text.
    /// </summary>
    [DisplayName("VDI6022")]
    public override string VDI6022{get;set;}
        
    [DisplayName("Upstream")]
    public override string Upstream{get;set;}
        
    [DisplayName("Case_leakage")]
    public override string Case_leakage{get;set;}
        
    [DisplayName("Damper_leakage")]
    public override string Damper_leakage{get;set;}
        
    [DisplayName("Unit_image")]
    public override string Unit_image{get;set;}
        
    [DisplayName("Material")]
    public override string Material{get;set;}
        
    [DisplayName("Connection")]
    public override string Connection{get;set;}
        
    [DisplayName("Oc_text")]
    public override string Oc_text{get;set;}
        
    [DisplayName("SerieAlias")]
    public override string SerieAlias{get;set;}
        
    [DisplayName("Silencer_variant")]
    public override string Silencer_variant{get;set;}


    [DisplayName("OcFilter")]
    public override string OcFilter{get;set;}

    [DisplayName("VariantImg")]
    public override string VariantImg{get;set;}

    /// <summary>
    /// Configurable is a string, not a bool, so a test on it compares text values.
    /// </summary>
    [DisplayName("Configurable")]
    public override string Configurable{get;set;}

    [DisplayName("SubPos")]
    public override string SubPos{get;set;}

    [DisplayName("OcText1")]
    public override string OcText1{get;set;}

    [DisplayName("OcText2")]
    public override string OcText2{get;set;}

    [DisplayName("Vli")]
    public override string Vli{get;set;}

    [DisplayName("Vre")]
    public override string Vre{get;set;}

    [DisplayName("Vin")]
    public override string Vin{get;set;}

    [DisplayName("Vribl")]
    public override string Vribl{get;set;}

    /// <summary>
    /// Ac_speed and Ac_speed_overwrite are two separate string columns; nothing in this class
    /// chooses between them.
    /// </summary>
    [DisplayName("Ac_speed")]
    public override string Ac_speed{get;set;}

    [DisplayName("Ac_speed_overwrite")]
    public override string Ac_speed_overwrite{get;set;}

    [DisplayName("Voltage")]
    public override string Voltage{get;set;}

    [DisplayName("Spring_return")]
    public override string Spring_return{get;set;}

    /// <summary>
    /// The Oc2_ columns reuse the p02_o01 and p04_o01 suffixes of the Oc_ columns above, but they
    /// are separate properties mapped to separate columns.
    /// </summary>
    [DisplayName("Oc2_p02_o01")]
    public override string Oc2_p02_o01{get;set;}

    [DisplayName("Oc2_p04_o01")]
    public override string Oc2_p04_o01{get;set;}

  }
}
