/*
 * Loads [dbo].[WebMarketArea] rows as objects exposing Id, Name and Region, each read by the
 * ordinal of the matching Column enum member. The enum names also form the cached select
 * statement. The GetList overloads run that statement, optionally followed by a condition's text.
 * GetByKey narrows it to one Id through the condition overload.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.ComponentModel;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.Models
{
    // <summary>
    // Generated from [dbo].[WebMarketArea]
    // </summary>
    public class WebMarketAreaLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public WebMarketAreaLegacy()
            : base() { }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public WebMarketAreaLegacy(IDataReader rdr)
            : base(rdr) { }
        #region Column Properties

        /// <summary>
        /// Ordinal 0, the first name in the generated select list.
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id
        {
            get
            {
                return GetNonNullableValue<int>((int)Column.Id);
            }
            set
            { }
        }

        [DisplayName("Name")]
        public virtual string Name
        {
            get
            {
                return GetStringValue((int)Column.Name);
            }
            set
            { }
        }

        [DisplayName("Region")]
        public virtual string Region
        {
            get
            {
                return GetStringValue((int)Column.Region);
            }
            set
            { }
        }
        #endregion

        #region Column Enum

        public enum Column

        {
            Id,
            Name,
            Region
        }
        #endregion
        /// <summary>
        /// Resolves to select Id, Name, Region from [dbo].[WebMarketArea], built once for all
        /// calls.
        /// </summary>
        private static string sql = String.Format(
            "select {0} from [dbo].[WebMarketArea]"
            , String.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<WebMarketAreaLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<WebMarketAreaLegacy>(sql, cn);
        }

        internal static DataCollection<WebMarketAreaLegacy> GetList(IWhereCondition whereCondition,
                System.Data.Common.DbConnection cn)
        {
            // A null condition throws NullReferenceException at ToQuery, and any text it returns
            // is appended without a separator.
            return new DataCollection<WebMarketAreaLegacy>(sql + whereCondition.ToQuery(),
                cn);
        }

        /// <summary>
        /// Wraps a single EqualCondition on Column.Id in an AndCondition and takes the first row
        /// with LINQ's First. First throws when no row has that id, so callers get an exception
        /// rather than null. If several rows share the id, whichever row the reader returns first
        /// wins.
        /// </summary>
        internal static WebMarketAreaLegacy GetByKey(int id, System.Data.Common.DbConnection cn)
        {
            return GetList(new AndCondition(
                new List<IWhereCondition>(){ new EqualCondition(
			Column.Id, id)   }.ToArray()), cn).First();
        }
    }
}
