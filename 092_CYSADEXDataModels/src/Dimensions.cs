/*
 * Entity for the Dimensions table that holds an XML text and a comment per row, tied to one
 * OrderCode through OrdercodeID.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Dimensions")]
	public class Dimensions : DimensionsLegacy
    {
        #region C# specific members

		/// <summary>
		/// [Key] makes DimensionsID the primary key explicitly.
		/// </summary>
		[Key]
        [DisplayName("DimensionsID")]
        public override int DimensionsID { get; set; }

        /// <summary>
        /// This is a non-nullable int, so every row carries an OrderCode id, which the ForeignKey
        /// navigation below resolves through.
        /// </summary>
        [DisplayName("OrdercodeID")]
        public override int OrdercodeID { get; set; }

        [DisplayName("XML")]
        public override string XML { get; set; }

        [DisplayName("Comment")]
        public override string Comment { get; set; }

        #region Column values

        #endregion

        #region TableLinks

        /// <summary>
        /// OrdercodeID -> Id
        /// </summary>
        [ForeignKey("OrdercodeID")]
        public virtual OrderCode OrderCode { get; set; }

        #endregion

        #endregion
    }
}
