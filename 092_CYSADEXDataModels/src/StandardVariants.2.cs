/*
 * Maps the StandardVariants table onto its legacy model and overrides two unmapped error
 * accessors. Stored columns pair a source series and order code with a target series, order code
 * and init string, plus an error code and message. Error exposes the message only when the code
 * signals an error, and the indexer reports no error for any column.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("StandardVariants")]
    public class StandardVariants : StandardVariantsLegacy
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("Id")]
        public override int Id { get; set; }

        [DisplayName("SourceSerie")]
        public override string SourceSerie { get; set; }

        [DisplayName("SourceOrdercode")]
        public override string SourceOrdercode { get; set; }

        [DisplayName("SerieId")]
        public override int? SerieId { get; set; }

        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("Ordercode")]
        public override string Ordercode { get; set; }

        [DisplayName("InitString")]
        public override string InitString { get; set; }

        [DisplayName("ErrorCode")]
        public override int ErrorCode { get; set; }

        [DisplayName("ErrorMessage")]
        public override string ErrorMessage { get; set; }

        /// <summary>
        /// A positive ErrorCode returns ErrorMessage, which may itself be null: ErrorCode = 3 with
        /// message "x" gives "x". Zero or a negative code gives "", even if a message is stored.
        /// </summary>
        [NotMapped]
        public override string Error
        {
            get { return ErrorCode > 0 ? ErrorMessage : string.Empty; }
        }

        /// <summary>
        /// Returns "" for every column name, so no per-column error is ever reported.
        /// </summary>
        [NotMapped]
        public override string this[string columnName]
        {
            get { return string.Empty; }
        }
    }
}
