/*
 * Reads [dbo].[RAL] rows, each exposing two strings, six ints in sRGB and Triniton R/G/B groups,
 * and two doubles. The select is built from the Column names, so each getter finds its value by
 * its enum number. GetList returns all rows or the rows matching a condition, and GetByKey picks
 * the row for one Number in one Marketarea.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataModification;
using System.ComponentModel.DataAnnotations;


namespace CYSADEX.Data.Models
{
    public class RALLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public RALLegacy()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public RALLegacy(IDataReader rdr)
            : base(rdr)
        {
        }
        /// <summary>
        /// Number is position 0 and, together with Marketarea, forms the two-part key of GetByKey.
        /// </summary>
        [DisplayName("Number")]
        public virtual string Number
        {
            get { return GetStringValue((int)Column.Number); }
            set { }
        }
        [DisplayName("Marketarea")]
        public virtual string Marketarea
        {
            get { return GetStringValue((int)Column.Marketarea); }
            set { }
        }
        /// <summary>
        /// sRGB_R, sRGB_G and sRGB_B are positions 2 to 4 and Triniton_R to Triniton_B are
        /// positions 5 to 7, all read as non-nullable ints with no bound checked here.
        /// </summary>
        [DisplayName("sRGB_R")]
        public virtual int sRGB_R
        {
            get { return GetNonNullableValue<int>((int)Column.sRGB_R); }
            set { }
        }
        [DisplayName("sRGB_G")]
        public virtual int sRGB_G
        {
            get { return GetNonNullableValue<int>((int)Column.sRGB_G); }
            set { }
        }
        [DisplayName("sRGB_B")]
        public virtual int sRGB_B
        {
            get { return GetNonNullableValue<int>((int)Column.sRGB_B); }
            set { }
        }
        [DisplayName("Triniton_R")]
        public virtual int Triniton_R
        {
            get { return GetNonNullableValue<int>((int)Column.Triniton_R); }
            set { }
        }
        [DisplayName("Triniton_G")]
        public virtual int Triniton_G
        {
            get { return GetNonNullableValue<int>((int)Column.Triniton_G); }
            set { }
        }
        [DisplayName("Triniton_B")]
        public virtual int Triniton_B
        {
            get { return GetNonNullableValue<int>((int)Column.Triniton_B); }
            set { }
        }
        /// <summary>
        /// Alpha (8) and GlossLevel (9) are the only double columns.
        /// </summary>
        [DisplayName("Alpha")]
        public virtual double Alpha
        {
            get { return GetNonNullableValue<double>((int)Column.Alpha); }
            set { }
        }
        [DisplayName("GlossLevel")]
        public virtual double GlossLevel
        {
            get { return GetNonNullableValue<double>((int)Column.GlossLevel); }
            set { }
        }
        
        
        /// <summary>
        /// Resolves to "select Number, Marketarea, sRGB_R, sRGB_G, sRGB_B, Triniton_R, Triniton_G,
        /// Triniton_B, Alpha, GlossLevel from [dbo].[RAL]".
        /// </summary>
        private static string sql = string.Format(@"select {0} from [dbo].[RAL]",
            String.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<RALLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<RALLegacy>(sql, cn);
        }

        /// <summary>
        /// Adds the condition text directly after the table name; a null condition throws
        /// NullReferenceException.
        /// </summary>
        internal static DataCollection<RALLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<RALLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Both equalities must hold: GetByKey("N1", "M1", cn) ignores a row with Number "N1" in
        /// another Marketarea, and First() throws InvalidOperationException if no row is left.
        /// </summary>
        internal static RALLegacy GetByKey(string number, string marketarea, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition>
            {
            	new EqualCondition(Column.Number, number),
				new EqualCondition(Column.Marketarea, marketarea)
            }.ToArray()), cn).First();
        }

        /// <summary>
        /// The member is spelled Marketarea, and that spelling is what goes into the SQL, so it
        /// must match the table's column name.
        /// </summary>
        public enum Column
        {
        	Number,
			Marketarea,
			sRGB_R,
			sRGB_G,
			sRGB_B,
			Triniton_R,
			Triniton_G,
			Triniton_B,
			Alpha,
			GlossLevel,
        }
        
    }
}
