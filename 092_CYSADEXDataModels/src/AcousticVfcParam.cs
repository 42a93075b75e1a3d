/*
 * Maps rows of the AcousticVFCParam table and pairs each nullable coefficient with a NaN-based
 * view for arithmetic. The *_ValueOrNaN properties are marked NotMapped, so they are not
 * persisted. They read and write through the nullable mapped properties, which stay the only store
 * of each value. Arithmetic on these views lets a missing value carry through as NaN instead of
 * needing a null check at every step.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("AcousticVFCParam")]
    public class AcousticVfcParam : AcousticVFCParamLegacy
    {
        /// <summary>
        /// Serie leads the key; CysadexCoreDbContext declares it with Daemmschale, Groesse and
        /// Frequenz, by which the rows of one series differ.
        /// </summary>
        [Key]
        [DisplayName("Serie")]
        public override string Serie { get; set; }
        [DisplayName("Frequenz")]
        public override string Frequenz { get; set; }
        [DisplayName("K_vol")]
        public override double? K_vol { get; set; }
        [DisplayName("K_dp")]
        public override double? K_dp { get; set; }
        [DisplayName("K_a_s")]
        public override double? K_a_s { get; set; }
        [DisplayName("C")]
        public override double? C { get; set; }
        [DisplayName("Daemmschale")]
        public override bool Daemmschale { get; set; }
        [DisplayName("Groesse")]
        public override int Groesse { get; set; }
        [DisplayName("De")]
        public override double? De { get; set; }
        [DisplayName("Zeta")]
        public override double? Zeta { get; set; }
        [DisplayName("Korrektur")]
        public override double? Korrektur { get; set; }
        /// <summary>
        /// Typ is an optional int among double coefficients; neither Typ nor ABewertung has a NaN
        /// view.
        /// </summary>
        [DisplayName("Typ")]
        public override int? Typ { get; set; }
        [DisplayName("ABewertung")]
        public override double? ABewertung { get; set; }
        [DisplayName("Sort")]
        public override int Sort { get; set; }
        [DisplayName("SerieExt")]
        public override string? SerieExt { get; set; }
        
        /// <summary>
        /// Reading gives NaN when K_vol is null. Writing always assigns a number, so this property
        /// never sets K_vol back to null, and a NaN read from a null value and written back is
        /// stored as NaN. The six other *_ValueOrNaN properties follow the same pattern for their
        /// own fields.
        /// </summary>
        [NotMapped] 
        public override double K_vol_ValueOrNaN
        { 
            get => K_vol ?? double.NaN;
            set => K_vol = value;
        }

        [NotMapped] 
        public override double K_dp_ValueOrNaN
        { 
            get => K_dp ?? double.NaN;
            set => K_dp = value;
        }

        [NotMapped] 
        public override double K_a_s_ValueOrNaN
        { 
            get => K_a_s ?? double.NaN;
            set => K_a_s = value;
        }

        [NotMapped] 
        public override double C_ValueOrNaN
        { 
            get => C ?? double.NaN;
            set => C = value;
        }

        [NotMapped] 
        public override double De_ValueOrNaN
        { 
            get => De ?? double.NaN;
            set => De = value;
        }

        [NotMapped] 
        public override double Zeta_ValueOrNaN
        { 
            get => Zeta ?? double.NaN;
            set => Zeta = value;
        }

        [NotMapped] 
        public override double Korrektur_ValueOrNaN
        { 
            get => Korrektur ?? double.NaN;
            set => Korrektur = value;
        }

        /// <summary>
        /// The constructor only chains to the base constructor.
        /// </summary>
        public AcousticVfcParam() : base()
        {
        }
    }
}
