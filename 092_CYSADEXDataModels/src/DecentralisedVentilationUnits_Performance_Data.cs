using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Maps DecentralisedVentilationUnits_Performance_Data. Unlike the sibling models, its members
    /// carry no DisplayName, so anything reading display names falls back to the property name. Id
    /// is marked [Key] explicitly. V_SUP is the only non-nullable numeric column, so every row must
    /// hold a value for it. All other measurements are nullable, and a missing value stays null
    /// rather than zero. The members ending in _c and _h pair up as two parallel column sets.
    /// </summary>
    [Table("DecentralisedVentilationUnits_Performance_Data")]
	public class DecentralisedVentilationUnits_Performance_Data : DecentralisedVentilationUnits_Performance_DataLegacy
    {
        #region C# specific members

        #region Column values

        /// <summary>
        /// Id
        /// </summary>
        [Key]
        public override int Id { get; set; }

        /// <summary>
        /// Type
        /// </summary>
        public override string Type { get; set; }

        /// <summary>
        /// Variant
        /// </summary>
        public override string Variant { get; set; }

        /// <summary>
        /// Operation
        /// </summary>
        public override string Operation { get; set; }

        /// <summary>
        /// V_SUP
        /// </summary>
        public override int V_SUP { get; set; }

        /// <summary>
        /// V_ODA
        /// </summary>
        public override int? V_ODA { get; set; }

        /// <summary>
        /// Q_t_c
        /// </summary>
        public override int? Q_t_c { get; set; }

        /// <summary>
        /// Q_r_c
        /// </summary>
        public override int? Q_r_c { get; set; }

        /// <summary>
        /// t_ODA_c
        /// </summary>
        public override double? t_ODA_c { get; set; }

        /// <summary>
        /// Phi_ODA
        /// </summary>
        public override int? Phi_ODA { get; set; }

        /// <summary>
        /// x_ODA
        /// </summary>
        public override double? x_ODA { get; set; }

        /// <summary>
        /// t_SUP_c
        /// </summary>
        public override double? t_SUP_c { get; set; }

        /// <summary>
        /// Condensate_c
        /// </summary>
        public override double? Condensate_c { get; set; }

        /// <summary>
        /// V_w_c
        /// </summary>
        public override double? V_w_c { get; set; }

        /// <summary>
        /// t_w_s_c
        /// </summary>
        public override double? t_w_s_c { get; set; }

        /// <summary>
        /// t_w_r_c
        /// </summary>
        public override double? t_w_r_c { get; set; }

        /// <summary>
        /// dp_w_c
        /// </summary>
        public override double? dp_w_c { get; set; }

        /// <summary>
        /// Q_t_h
        /// </summary>
        public override int? Q_t_h { get; set; }

        /// <summary>
        /// Q_r_h
        /// </summary>
        public override int? Q_r_h { get; set; }

        /// <summary>
        /// t_ODA_h
        /// </summary>
        public override double? t_ODA_h { get; set; }

        /// <summary>
        /// t_SUP_h
        /// </summary>
        public override double? t_SUP_h { get; set; }

        /// <summary>
        /// Condensate_h
        /// </summary>
        public override double? Condensate_h { get; set; }

        /// <summary>
        /// V_w_h
        /// </summary>
        public override double? V_w_h { get; set; }

        /// <summary>
        /// t_w_s_h
        /// </summary>
        public override double? t_w_s_h { get; set; }

        /// <summary>
        /// t_w_r_h
        /// </summary>
        public override double? t_w_r_h { get; set; }

        /// <summary>
        /// dp_w_h
        /// </summary>
        public override double? dp_w_h { get; set; }

        /// <summary>
        /// LwA
        /// </summary>
        public override int? LwA { get; set; }

        /// <summary>
        /// LpA
        /// </summary>
        public override int? LpA { get; set; }

        /// <summary>
        /// Pel
        /// </summary>
        public override int? Pel { get; set; }

        #endregion

        #region TableLinks

        #endregion

        #endregion
    }
}
