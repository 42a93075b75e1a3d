/*
 * Reads weather louvre data rows through a connection from the base repository, passing it with an
 * optional condition to the model's static GetList. It also turns a column name into an equality
 * filter.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;

using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;

using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    #region Model
    public class WeatherLouvres_DataRepository : Repository< WeatherLouvres_DataLegacy>, IWeatherLouvres_DataRepository
    {
        public override IEnumerable<WeatherLouvres_DataLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return WeatherLouvres_DataLegacy.GetList(conn);
        }

        public override IEnumerable<WeatherLouvres_DataLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return WeatherLouvres_DataLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// The name must match a Column member exactly (case-sensitive), though a numeric string
        /// also parses. Otherwise ArgumentException is thrown, and the value is compared for
        /// equality.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Models.WeatherLouvres_DataLegacy.Column result;
            if (!Enum.TryParse<Models.WeatherLouvres_DataLegacy.Column>(fieldName, out result))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(result, value);
        }
    }
#endregion
}
