/*
 * Maps the ELNOLOR_Accessories table onto the legacy accessory model. Text columns map straight
 * onto the string overrides. Numeric and boolean columns map onto typed nullable properties
 * instead, and the matching string overrides are read-only views that convert those values with
 * ToString. To change such a value, set the typed property, for example SortField, since the
 * string override has no setter here.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Maps ELNOLOR_Accessories. Several base properties are exposed as strings, while the columns hold
    /// numbers or booleans.
    /// </summary>
    [Table("ELNOLOR_Accessories")]
    public class ELNOLOR_Accessories : ELNOLOR_AccessoriesLegacy
    {
        /// <summary>
        /// Declared here rather than overridden, and marked as the primary key; no
        /// DatabaseGenerated attribute is given.
        /// </summary>
        [Key]
        public int Id { get; set; }

        [DisplayName("identifier")]
        public override string identifier { get; set; }

        [DisplayName("type")]
        public override string type { get; set; }

        [DisplayName("name")]
        public override string name { get; set; }

        [DisplayName("Comment")]
        public override string Comment { get; set; }

        /// <summary>
        /// NotMapped keeps this string view off the sort column, so only SortField is bound to it.
        /// SortField = 5 gives "5", and SortField = null gives null rather than an empty string.
        /// </summary>
        [NotMapped]
        [DisplayName("sort")]
        public override string sort { get { return SortField?.ToString(); } }

        [DisplayName("main_type")]
        public override string main_type { get; set; }

        [DisplayName("sub_type")]
        public override string sub_type { get; set; }

        [DisplayName("display_name")]
        public override string display_name { get; set; }

        [DisplayName("space_consuming_in_controlbox")]
        public override string space_consuming_in_controlbox { get; set; }

        /// <summary>
        /// Same pattern as sort: read-only text over the int? column property, so null stays null.
        /// </summary>
        [NotMapped]
        [DisplayName("space_in_r")]
        public override string space_in_r { get { return SpaceInRField?.ToString(); } }

        [NotMapped]
        [DisplayName("space_in_k")]
        public override string space_in_k { get { return SpaceInKField?.ToString(); } }

        [NotMapped]
        [DisplayName("count_relay")]
        public override string count_relay { get { return CountRelayField?.ToString(); } }

        /// <summary>
        /// Reads from a bool?, so the text is "True" or "False", or null when the column is empty.
        /// </summary>
        [NotMapped]
        [DisplayName("display_relevant")]
        public override string display_relevant { get { return DisplayRelevantField?.ToString(); } }

        [DisplayName("additional_text")]
        public override string additional_text { get; set; }

        /// <summary>
        /// These computed views carry no DisplayName, unlike the ones above.
        /// </summary>
        [NotMapped]
        public override string space_reserve { get { return SpaceReserveField?.ToString(); } }

        [NotMapped]
        public override string net_space_in_r { get { return NetSpaceInRField?.ToString(); } }

        [NotMapped]
        public override string net_space_in_k { get { return NetSpaceInKField?.ToString(); } }

        /// <summary>
        /// With no Column attribute, these text properties take their column names from their own
        /// names.
        /// </summary>
        public override string cat1 { get; set; }

        public override string cat2 { get; set; }

        public override string Category { get; set; }

        public override string type_text { get; set; }

        public override string component { get; set; }

        public override string cabinet_identifier { get; set; }

        [NotMapped]
        public override string ck_is_sale { get { return CkIsSaleField?.ToString(); } }

        [NotMapped]
        public override string option_number_of_displays { get { return OptionNumberOfDisplaysField?.ToString(); } }

        public override string control_panel { get; set; }

        public override string dp_display { get; set; }

        /// <summary>
        /// Each typed property below is the one bound to its column; the Column name matches the
        /// name of the NotMapped string view above, so nothing maps a column twice.
        /// </summary>
        [Column("sort")]
        public virtual int? SortField { get; set; }

        [Column("space_in_r")]
        public virtual int? SpaceInRField { get; set; }

        [Column("space_in_k")]
        public virtual int? SpaceInKField { get; set; }

        [Column("count_relay")]
        public virtual int? CountRelayField { get; set; }

        /// <summary>
        /// The only boolean among the typed columns; display_relevant turns it into text.
        /// </summary>
        [Column("display_relevant")]
        public virtual bool? DisplayRelevantField { get; set; }

        [Column("space_reserve")]
        public virtual int? SpaceReserveField { get; set; }

        [Column("net_space_in_r")]
        public virtual int? NetSpaceInRField { get; set; }

        [Column("net_space_in_k")]
        public virtual int? NetSpaceInKField { get; set; }

        [Column("ck_is_sale")]
        public virtual int? CkIsSaleField { get; set; }

        [Column("option_number_of_displays")]
        public virtual int? OptionNumberOfDisplaysField { get; set; }
    }
}
