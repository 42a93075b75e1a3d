/*
 * Maps the Signature table onto its legacy model and adds two read-only helpers. The stored
 * columns are overrides, and OrderCodePartID is paired with an OrderCodePart navigation.
 * SignatureDefaultResolved and StateResolved compute values from stored columns; only
 * StateResolved adds a fallback.
 */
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
        public override int SignatureID { get; set; }

        [DisplayName("OrderCodeOptionID")]
        public override int? OrderCodeOptionID { get; set; }

        [DisplayName("SignatureIndex")]
        public override int SignatureIndex { get; set; }

        [DisplayName("Description")]
        public override string Description { get; set; }

        [DisplayName("SignatureDefault")]
        public override bool SignatureDefault { get; set; }

        [DisplayName("Value")]
        public override string Value { get; set; }

        [DisplayName("ValueTypeID")]
        public override int? ValueTypeID { get; set; }

        /// <summary>
        /// Nullable foreign key, so a signature may have no order-code part, and the navigation
        /// below is then empty.
        /// </summary>
        [DisplayName("OrderCodePartID")]
        public override int? OrderCodePartID { get; set; }
        public OrderCodePart OrderCodePart { get; set; }

        [DisplayName("Title")]
        public override string Title { get; set; }

        [DisplayName("Comment")]
        public override string Comment { get; set; }

        [DisplayName("SignatureKey")]
        public override string SignatureKey { get; set; }

        [DisplayName("State")]
        public override string State { get; set; }

        [DisplayName("Presentation")]
        public override string Presentation { get; set; }

        [DisplayName("GenConvPresentation")]
        public override string GenConvPresentation { get; set; }

        [DisplayName("GenConvTargetReference")]
        public override string GenConvTargetReference { get; set; }

        [DisplayName("RelevantCAD")]
        public override bool RelevantCAD { get; set; }

        /// <summary>
        /// Passes SignatureDefault through unchanged, with no fallback; it is get-only and marked
        /// ListBindable(false).
        /// </summary>
        [ListBindable(false)]
        public bool SignatureDefaultResolved
        {
            get { return SignatureDefault; }
        }

        [ListBindable(false)]
        public string StateResolved
        {
            // Falls back to "Selectable" when State is null or empty. State = "" gives
            // "Selectable", and State = "Hidden" gives "Hidden". A whitespace-only State is not
            // empty, so it is returned as it is.
            get
            {
                if (!string.IsNullOrEmpty(State))
                    return State;
                return "Selectable";
            }
        }
    }
}
