/*
 * Reads [dbo].[RALName] rows of three strings, Sprache, Number and Name, selected by listing the
 * Column names and read back by their numbers. GetByKey looks up the entry for one Sprache and
 * Number pair.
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
    public class RALNameLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public RALNameLegacy()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public RALNameLegacy(IDataReader rdr)
            : base(rdr)
        {
        }
        /// <summary>
        /// Sprache is position 0 and the first part of the GetByKey key.
        /// </summary>
        [DisplayName("Sprache")]
        public virtual string Sprache
        {
            get { return GetStringValue((int)Column.Sprache); }
            set { }
        }
        [DisplayName("Number")]
        public virtual string Number
        {
            get { return GetStringValue((int)Column.Number); }
            set { }
        }
        /// <summary>
        /// Name (position 2) is the only column not used as a key.
        /// </summary>
        [DisplayName("Name")]
        public virtual string Name
        {
            get { return GetStringValue((int)Column.Name); }
            set { }
        }
        
        
        /// <summary>
        /// Resolves to "select Sprache, Number, Name from [dbo].[RALName]".
        /// </summary>
        private static string sql = string.Format(@"select {0} from [dbo].[RALName]",
            String.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<RALNameLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<RALNameLegacy>(sql, cn);
        }

        /// <summary>
        /// The condition text is appended with no separator added; a null condition throws
        /// NullReferenceException.
        /// </summary>
        internal static DataCollection<RALNameLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<RALNameLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Both conditions must match; if no row matches, First() throws InvalidOperationException.
        /// </summary>
        internal static RALNameLegacy GetByKey(string sprache, string number, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition>
            {
            	new EqualCondition(Column.Sprache, sprache),
				new EqualCondition(Column.Number, number)
            }.ToArray()), cn).First();
        }

        public enum Column
        {
        	Sprache,
			Number,
			Name,
        }
        
    }
}
