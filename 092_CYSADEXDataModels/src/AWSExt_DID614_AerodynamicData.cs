/*
 * Maps an aerodynamic-data table row with the base class's string and double? properties. Each
 * numeric override is excluded from mapping and reads and writes a matching float? property, and
 * that float? property is what the ORM stores in a column of type real. Reading widens the float
 * to double, and a null float reads as null. Writing passes the double? through ToSingle before
 * storing it. Values only keep single precision, so 0.1 stored as 0.1f reads back as about
 * 0.100000001490116.
 */
namespace CYSADEX.Data.Models
{
    using System.ComponentModel;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;


    /// <summary>
    /// The Table attribute sets the table name explicitly to the class name, so the mapping does
    /// not depend on naming conventions.
    /// </summary>
    [Table("AWSExt_DID614_AerodynamicData")]
    public class AWSExt_DID614_AerodynamicData : AWSExt_DID614_AerodynamicDataLegacy
    {
        /// <summary>
        /// These three string overrides only add display names. With no Column attribute they map
        /// by property name under the usual Entity Framework convention.
        /// </summary>
        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("Nominal_Length")]
        public override string Nominal_Length { get; set; }

        [DisplayName("Nozzle")]
        public override string Nozzle { get; set; }

        /// <summary>
        /// NotMapped keeps the ORM from mapping this double? override as a column. The float?
        /// K1_IRAsSingle property below already claims the column named K1_IR.
        /// </summary>
        [NotMapped]
        [DisplayName("K1_IR")]
        public override double? K1_IR
        {
            get
            {
                // The value is read from the stored float each time, so the getter and the
                // AsSingle property never disagree.
                var temp = this.K1_IRAsSingle;
                // A null float returns null, not 0. Otherwise the float is widened exactly to
                // double, so 1.5f reads back as 1.5.
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            // The setter holds no double copy, so any precision the float cannot represent is not
            // kept after assignment.
            set { this.K1_IRAsSingle = value.ToSingle(); }
        }

        [NotMapped]
        [DisplayName("K2_IR")]
        public override double? K2_IR
        {
            get
            {
                var temp = this.K2_IRAsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.K2_IRAsSingle = value.ToSingle(); }
        }

        /// <summary>
        /// CV follows the same wrapper pattern as K1_IR, backed by CVAsSingle.
        /// </summary>
        [NotMapped]
        [DisplayName("CV")]
        public override double? CV
        {
            get
            {
                var temp = this.CVAsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.CVAsSingle = value.ToSingle(); }
        }

        [NotMapped]
        [DisplayName("CxKrit")]
        public override double? CxKrit
        {
            get
            {
                var temp = this.CxKritAsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.CxKritAsSingle = value.ToSingle(); }
        }

        /// <summary>
        /// Every double? override from here down repeats this pattern. Each pairs with the AsSingle
        /// property whose Column attribute carries the same name.
        /// </summary>
        [NotMapped]
        [DisplayName("K1")]
        public override double? K1
        {
            get
            {
                var temp = this.K1AsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.K1AsSingle = value.ToSingle(); }
        }

        [NotMapped]
        [DisplayName("E1")]
        public override double? E1
        {
            get
            {
                var temp = this.E1AsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.E1AsSingle = value.ToSingle(); }
        }

        [NotMapped]
        [DisplayName("K2")]
        public override double? K2
        {
            get
            {
                var temp = this.K2AsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.K2AsSingle = value.ToSingle(); }
        }

        [NotMapped]
        [DisplayName("Ct")]
        public override double? Ct
        {
            get
            {
                var temp = this.CtAsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.CtAsSingle = value.ToSingle(); }
        }

        /// <summary>
        /// The three K3_ADC overrides (45, 15 and 30) each have their own backing float and column,
        /// and no value is shared between them.
        /// </summary>
        [NotMapped]
        [DisplayName("K3_ADC45")]
        public override double? K3_ADC45
        {
            get
            {
                var temp = this.K3_ADC45AsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.K3_ADC45AsSingle = value.ToSingle(); }
        }

        [NotMapped]
        [DisplayName("K3_ADC15")]
        public override double? K3_ADC15
        {
            get
            {
                var temp = this.K3_ADC15AsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.K3_ADC15AsSingle = value.ToSingle(); }
        }

        [NotMapped]
        [DisplayName("K4_minVel")]
        public override double? K4_minVel
        {
            get
            {
                var temp = this.K4_minVelAsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.K4_minVelAsSingle = value.ToSingle(); }
        }

        [NotMapped]
        [DisplayName("K5_minVel")]
        public override double? K5_minVel
        {
            get
            {
                var temp = this.K5_minVelAsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.K5_minVelAsSingle = value.ToSingle(); }
        }

        /// <summary>
        /// K6_Std_xKrit reads and writes K6_Std_xKritAsSingle in the same way, so a null set here
        /// stays null in the column.
        /// </summary>
        [NotMapped]
        [DisplayName("K6_Std_xKrit")]
        public override double? K6_Std_xKrit
        {
            get
            {
                var temp = this.K6_Std_xKritAsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.K6_Std_xKritAsSingle = value.ToSingle(); }
        }

        /// <summary>
        /// K3_ADC30 is declared last, but it is mapped in the same way as the other wrappers.
        /// </summary>
        [NotMapped]
        [DisplayName("K3_ADC30")]
        public override double? K3_ADC30
        {
            get
            {
                var temp = this.K3_ADC30AsSingle;
                return temp == null ? default(double?) : (double)temp.GetValueOrDefault();
            }
            set { this.K3_ADC30AsSingle = value.ToSingle(); }
        }

        /// <summary>
        /// TypeName real gives a 4-byte floating-point column that matches float?. This property,
        /// not K1_IR, is what the database reads and writes.
        /// </summary>
        [Column("K1_IR", TypeName = "real")]
        public float? K1_IRAsSingle { get; set; }

        [Column("K2_IR", TypeName = "real")]
        public float? K2_IRAsSingle { get; set; }

        /// <summary>
        /// The AsSingle properties are public, so code can set them directly and get the same
        /// effect as the double? wrappers, without the double-to-float step.
        /// </summary>
        [Column("CV", TypeName = "real")]
        public float? CVAsSingle { get; set; }

        [Column("CxKrit", TypeName = "real")]
        public float? CxKritAsSingle { get; set; }

        [Column("K1", TypeName = "real")]
        public float? K1AsSingle { get; set; }

        [Column("E1", TypeName = "real")]
        public float? E1AsSingle { get; set; }

        [Column("K2", TypeName = "real")]
        public float? K2AsSingle { get; set; }

        [Column("Ct", TypeName = "real")]
        public float? CtAsSingle { get; set; }

        [Column("K3_ADC45", TypeName = "real")]
        public float? K3_ADC45AsSingle { get; set; }

        [Column("K3_ADC15", TypeName = "real")]
        public float? K3_ADC15AsSingle { get; set; }

        /// <summary>
        /// Nullable float lets the column hold NULL, which the wrapper reports as a null double?.
        /// </summary>
        [Column("K4_minVel", TypeName = "real")]
        public float? K4_minVelAsSingle { get; set; }

        [Column("K5_minVel", TypeName = "real")]
        public float? K5_minVelAsSingle { get; set; }

        [Column("K6_Std_xKrit", TypeName = "real")]
        public float? K6_Std_xKritAsSingle { get; set; }

        /// <summary>
        /// Renaming a Column name here without matching the table breaks the mapping. The double?
        /// wrapper above is unaffected, because it only refers to the property.
        /// </summary>
        [Column("K3_ADC30", TypeName = "real")]
        public float? K3_ADC30AsSingle { get; set; }
    }
}
