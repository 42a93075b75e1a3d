/*
 * Entity for table StandardVariants that links a source serie and order code to a target serie and
 * order code with an init string and an error code and message. Error and the column indexer are
 * computed, not stored, and report only the row-level error.
 */
using System;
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
        public override Int32 Id { get; set; }
        [DisplayName("SourceSerie")]
        public override String SourceSerie { get; set; }
        [DisplayName("SourceOrdercode")]
        public override String SourceOrdercode { get; set; }
        /// <summary>
        /// SerieId is optional and stored beside the text Serie; this class does not keep them in
        /// step.
        /// </summary>
        [DisplayName("SerieId")]
        public override Int32? SerieId { get; set; }
        [DisplayName("Serie")]
        public override String Serie { get; set; }
        [DisplayName("Ordercode")]
        public override String Ordercode { get; set; }
        [DisplayName("InitString")]
        public override String InitString { get; set; }
        [DisplayName("ErrorCode")]
        public override Int32 ErrorCode { get; set; }
        [DisplayName("ErrorMessage")]
        public override String ErrorMessage { get; set; }

        /// <summary>
        /// An ErrorCode of 0 or below gives an empty string, while an ErrorCode of 3 returns
        /// ErrorMessage, which may itself be null.
        /// </summary>
        [NotMapped]
        public override System.String Error
        {
            get
            {
                return (ErrorCode <= 0) ? String.Empty : ErrorMessage;
            }
        }

        /// <summary>
        /// Returns an empty string for every column name, so no field-level error is ever reported.
        /// </summary>
        [NotMapped]
        public override System.String this[System.String columnName]
        {
            get
            {
                return (String.Empty);
            }
        }
    }
}
