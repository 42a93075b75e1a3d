/*
 * Maps one row of the AWSExt_DID614_KoeffizientenVFL2 table onto the legacy model's properties
 * while storing every numeric coefficient in single precision. Each double? property inherited
 * from the legacy base is overridden, excluded from mapping, and routed to a float? twin whose
 * Column attribute names the real database column with SQL type real. Callers keep reading and
 * writing the double? members while the ORM sees only the float? members, so both views share one
 * stored value and neither keeps a copy of its own. Serie and Size are plain overridden strings
 * mapped by their own names.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// The Table attribute fixes the table name explicitly instead of leaving it to the context's
    /// naming convention, so renaming the class leaves the mapping untouched.
    /// </summary>
    [Table("AWSExt_DID614_KoeffizientenVFL2")]
    public class AWSExt_DID614_KoeffizientenVFL2 : AWSExt_DID614_KoeffizientenVFL2Legacy
    {
        /// <summary>
        /// Overriding with an auto-property gives this class its own backing field, so the base
        /// class's Serie accessors are not run through this type; with no Column attribute the
        /// column name follows the property name.
        /// </summary>
        [DisplayName("Serie")]
        public override string Serie { get; set; }

        /// <summary>
        /// Size follows the same pattern as Serie: its own storage, mapped by name, with
        /// DisplayName supplying the label that tools reading property descriptors will show.
        /// </summary>
        [DisplayName("Size")]
        public override string Size { get; set; }

        /// <summary>
        /// NotMapped keeps the ORM from binding this double? property; without it, the conventional
        /// column name K1_63 would be claimed both here and by K1_63AsSingle, which the Column
        /// attribute further down maps to the same name.
        /// </summary>
        [NotMapped]
        [DisplayName("K1_63")]
        public override double? K1_63 
        { 
            // The getter widens float? to double? with the lifted implicit conversion: null stays
            // null and a stored value converts exactly, so reads never carry more precision than a
            // float holds, e.g. a stored 0.1f reads back as 0.100000001490116.
            get => K1_63AsSingle;
            // Writes land in the mapped float? property only after ToSingle, so what later reads
            // return is that result widened back to double, not the double that was assigned;
            // comparing a read against the originally assigned double should allow for this.
            set => K1_63AsSingle = value.ToSingle();
        }

        /// <summary>
        /// Every remaining K and Raste override repeats the K1_63 pairing with its own AsSingle
        /// twin; each getter and setter must name the twin with the identical prefix, since
        /// pointing one at a neighbour would silently move values between columns.
        /// </summary>
        [NotMapped]
        [DisplayName("K2_63")]
        public override double? K2_63
        { 
            get => K2_63AsSingle;
            set => K2_63AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K3_63")]
        public override double? K3_63
        { 
            get => K3_63AsSingle;
            set => K3_63AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K1_125")]
        public override double? K1_125
        { 
            get => K1_125AsSingle;
            set => K1_125AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K2_125")]
        public override double? K2_125
        { 
            get => K2_125AsSingle;
            set => K2_125AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K3_125")]
        public override double? K3_125
        { 
            get => K3_125AsSingle;
            set => K3_125AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K1_250")]
        public override double? K1_250
        { 
            get => K1_250AsSingle;
            set => K1_250AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K2_250")]
        public override double? K2_250
        { 
            get => K2_250AsSingle;
            set => K2_250AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K3_250")]
        public override double? K3_250
        { 
            get => K3_250AsSingle;
            set => K3_250AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K1_500")]
        public override double? K1_500
        { 
            get => K1_500AsSingle;
            set => K1_500AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K2_500")]
        public override double? K2_500
        { 
            get => K2_500AsSingle;
            set => K2_500AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K3_500")]
        public override double? K3_500
        { 
            get => K3_500AsSingle;
            set => K3_500AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K1_1k")]
        public override double? K1_1k
        { 
            get => K1_1kAsSingle;
            set => K1_1kAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K2_1k")]
        public override double? K2_1k
        { 
            get => K2_1kAsSingle;
            set => K2_1kAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K3_1k")]
        public override double? K3_1k
        { 
            get => K3_1kAsSingle;
            set => K3_1kAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K1_2k")]
        public override double? K1_2k
        { 
            get => K1_2kAsSingle;
            set => K1_2kAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K2_2k")]
        public override double? K2_2k
        { 
            get => K2_2kAsSingle;
            set => K2_2kAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K3_2k")]
        public override double? K3_2k
        { 
            get => K3_2kAsSingle;
            set => K3_2kAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K1_4k")]
        public override double? K1_4k
        { 
            get => K1_4kAsSingle;
            set => K1_4kAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K2_4k")]
        public override double? K2_4k
        { 
            get => K2_4kAsSingle;
            set => K2_4kAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K3_4k")]
        public override double? K3_4k
        { 
            get => K3_4kAsSingle;
            set => K3_4kAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K1_8k")]
        public override double? K1_8k
        { 
            get => K1_8kAsSingle;
            set => K1_8kAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K2_8k")]
        public override double? K2_8k
        { 
            get => K2_8kAsSingle;
            set => K2_8kAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K3_8k")]
        public override double? K3_8k
        { 
            get => K3_8kAsSingle;
            set => K3_8kAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K1_LwA")]
        public override double? K1_LwA
        { 
            get => K1_LwAAsSingle;
            set => K1_LwAAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K2_LwA")]
        public override double? K2_LwA
        { 
            get => K2_LwAAsSingle;
            set => K2_LwAAsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("K3_LwA")]
        public override double? K3_LwA
        { 
            get => K3_LwAAsSingle;
            set => K3_LwAAsSingle = value.ToSingle();
        }

        /// <summary>
        /// The Raste01 to Raste11 overrides use the same double?-over-float? pairing as the K
        /// coefficients; a further coefficient needs both an override marked NotMapped here and a
        /// float? property with a Column attribute below.
        /// </summary>
        [NotMapped]
        [DisplayName("Raste01")]
        public override double? Raste01
        { 
            get => Raste01AsSingle;
            set => Raste01AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("Raste02")]
        public override double? Raste02
        { 
            get => Raste02AsSingle;
            set => Raste02AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("Raste03")]
        public override double? Raste03
        { 
            get => Raste03AsSingle;
            set => Raste03AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("Raste04")]
        public override double? Raste04
        { 
            get => Raste04AsSingle;
            set => Raste04AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("Raste05")]
        public override double? Raste05
        { 
            get => Raste05AsSingle;
            set => Raste05AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("Raste06")]
        public override double? Raste06
        { 
            get => Raste06AsSingle;
            set => Raste06AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("Raste07")]
        public override double? Raste07
        { 
            get => Raste07AsSingle;
            set => Raste07AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("Raste08")]
        public override double? Raste08
        { 
            get => Raste08AsSingle;
            set => Raste08AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("Raste09")]
        public override double? Raste09
        { 
            get => Raste09AsSingle;
            set => Raste09AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("Raste10")]
        public override double? Raste10
        { 
            get => Raste10AsSingle;
            set => Raste10AsSingle = value.ToSingle();
        }

        [NotMapped]
        [DisplayName("Raste11")]
        public override double? Raste11
        { 
            get => Raste11AsSingle;
            set => Raste11AsSingle = value.ToSingle();
        }
        /// <summary>
        /// The float? properties from here on are the only members of this class that the ORM binds
        /// to the numeric columns; TypeName real requests a single-precision column, matching the
        /// float type so no further rounding occurs between object and database.
        /// </summary>
        [Column("K1_63", TypeName = "real")]
        public float? K1_63AsSingle { get; set; }

        [Column("K2_63", TypeName = "real")]
        public float? K2_63AsSingle { get; set; }

        [Column("K3_63", TypeName = "real")]
        public float? K3_63AsSingle { get; set; }

        [Column("K1_125", TypeName = "real")]
        public float? K1_125AsSingle { get; set; }

        [Column("K2_125", TypeName = "real")]
        public float? K2_125AsSingle { get; set; }

        [Column("K3_125", TypeName = "real")]
        public float? K3_125AsSingle { get; set; }

        [Column("K1_250", TypeName = "real")]
        public float? K1_250AsSingle { get; set; }

        [Column("K2_250", TypeName = "real")]
        public float? K2_250AsSingle { get; set; }

        [Column("K3_250", TypeName = "real")]
        public float? K3_250AsSingle { get; set; }

        [Column("K1_500", TypeName = "real")]
        public float? K1_500AsSingle { get; set; }

        [Column("K2_500", TypeName = "real")]
        public float? K2_500AsSingle { get; set; }

        [Column("K3_500", TypeName = "real")]
        public float? K3_500AsSingle { get; set; }

        [Column("K1_1k", TypeName = "real")]
        public float? K1_1kAsSingle { get; set; }

        [Column("K2_1k", TypeName = "real")]
        public float? K2_1kAsSingle { get; set; }

        [Column("K3_1k", TypeName = "real")]
        public float? K3_1kAsSingle { get; set; }

        [Column("K1_2k", TypeName = "real")]
        public float? K1_2kAsSingle { get; set; }

        [Column("K2_2k", TypeName = "real")]
        public float? K2_2kAsSingle { get; set; }

        [Column("K3_2k", TypeName = "real")]
        public float? K3_2kAsSingle { get; set; }

        [Column("K1_4k", TypeName = "real")]
        public float? K1_4kAsSingle { get; set; }

        [Column("K2_4k", TypeName = "real")]
        public float? K2_4kAsSingle { get; set; }

        [Column("K3_4k", TypeName = "real")]
        public float? K3_4kAsSingle { get; set; }

        [Column("K1_8k", TypeName = "real")]
        public float? K1_8kAsSingle { get; set; }

        [Column("K2_8k", TypeName = "real")]
        public float? K2_8kAsSingle { get; set; }

        [Column("K3_8k", TypeName = "real")]
        public float? K3_8kAsSingle { get; set; }

        [Column("K1_LwA", TypeName = "real")]
        public float? K1_LwAAsSingle { get; set; }

        [Column("K2_LwA", TypeName = "real")]
        public float? K2_LwAAsSingle { get; set; }

        [Column("K3_LwA", TypeName = "real")]
        public float? K3_LwAAsSingle { get; set; }

        /// <summary>
        /// A null in a Raste column becomes a null float? here and, through the lifted conversion
        /// in the getter, a null double? on Raste01.
        /// </summary>
        [Column("Raste01", TypeName = "real")]
        public float? Raste01AsSingle { get; set; }

        [Column("Raste02", TypeName = "real")]
        public float? Raste02AsSingle { get; set; }

        [Column("Raste03", TypeName = "real")]
        public float? Raste03AsSingle { get; set; }

        [Column("Raste04", TypeName = "real")]
        public float? Raste04AsSingle { get; set; }

        [Column("Raste05", TypeName = "real")]
        public float? Raste05AsSingle { get; set; }

        [Column("Raste06", TypeName = "real")]
        public float? Raste06AsSingle { get; set; }

        [Column("Raste07", TypeName = "real")]
        public float? Raste07AsSingle { get; set; }

        [Column("Raste08", TypeName = "real")]
        public float? Raste08AsSingle { get; set; }

        [Column("Raste09", TypeName = "real")]
        public float? Raste09AsSingle { get; set; }

        [Column("Raste10", TypeName = "real")]
        public float? Raste10AsSingle { get; set; }

        /// <summary>
        /// Raste11AsSingle is public with both accessors so the ORM can read and set it; code that
        /// assigns it directly skips ToSingle, yet Raste11 still sees the new value because the
        /// override reads this property rather than holding its own copy.
        /// </summary>
        [Column("Raste11", TypeName = "real")]
        public float? Raste11AsSingle { get; set; }
    }
}
