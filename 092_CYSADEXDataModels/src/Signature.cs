/*
 * Entity for table Signature whose rows carry an index, description, value, key, state and
 * presentation texts, plus optional links to an order code option, a value type and an
 * OrderCodePart. Two read-only properties give resolved views: SignatureDefaultResolved passes the
 * default flag through, and StateResolved substitutes "Selectable" when State is empty.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Signature")]
    public class Signature : SignatureLegacy
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("SignatureID")]
        public override Int32 SignatureID { get; set; }
        /// <summary>
        /// Nullable, so a signature may exist without an order code option.
        /// </summary>
        [DisplayName("OrderCodeOptionID")]
        public override Int32? OrderCodeOptionID { get; set; }
        [DisplayName("SignatureIndex")]
        public override Int32 SignatureIndex { get; set; }
        [DisplayName("Description")]
        public override String Description { get; set; }
        [DisplayName("SignatureDefault")]
        public override Boolean SignatureDefault { get; set; }

        /// <summary>
        /// Has no setter, so Entity Framework conventions do not map it to a column; it returns
        /// SignatureDefault unchanged, true for true and false for false.
        /// </summary>
        [ListBindable(false)]
        public bool SignatureDefaultResolved
        {
            get
            {
                return (SignatureDefault);
            }
        }

        [DisplayName("Value")]
        public override String Value { get; set; }
        [DisplayName("ValueTypeID")]
        public override Int32? ValueTypeID { get; set; }

        // Feature RequirePostponedOptionSignaturesToBeAssignedToAnOrderCodeOrderCodePart
        [DisplayName("OrderCodePartID")]
        public override Int32? OrderCodePartID { get; set; }
        /// <summary>
        /// Reference-typed entity property, which Entity Framework treats as a navigation rather
        /// than a column.
        /// </summary>
        public OrderCodePart OrderCodePart { get; set; }

        [DisplayName("Title")]
        public override String Title { get; set; }

        [DisplayName("Comment")]
        public override String Comment { get; set; }
        [DisplayName("SignatureKey")]
        public override String SignatureKey { get; set; }

        [DisplayName("State")]
        public override String State { get; set; }
        [DisplayName("Presentation")]
        public override String Presentation { get; set; }

        [DisplayName("GenConvPresentation")]
        public override String GenConvPresentation { get; set; }
        [DisplayName("GenConvTargetReference")]
        public override String GenConvTargetReference { get; set; }

        // Relevant for CAD
        [DisplayName("RelevantCAD")]
        public override Boolean RelevantCAD { get; set; }

        /// <summary>
        /// A null or empty State reads as "Selectable", while a stored value such as "Hidden" is
        /// returned as it is; whitespace is not treated as empty.
        /// </summary>
        [ListBindable(false)]
        public string StateResolved
        {
            get
            {
                return String.IsNullOrEmpty(State) ? "Selectable" : State;
            }
        }
    }
}
