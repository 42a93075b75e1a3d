/*
 * Reads WeatherLouvres data rows through a connection from the base repository, either all rows or
 * those matching a condition. GetCondition turns a field name and a value into one equality
 * condition on the matching Column, and Where can use that condition.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.Data.Common;


namespace CYSADEX.Data.DataAccess.Implementations
{
    public class WeatherLouvres_DataRepository : Repository<WeatherLouvres_DataLegacy>, IWeatherLouvres_DataRepository
    {
        public override IEnumerable<WeatherLouvres_DataLegacy> GetAll()
        {
            return WeatherLouvres_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<WeatherLouvres_DataLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return WeatherLouvres_DataLegacy.GetList(whereCondition, conn);
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            WeatherLouvres_DataLegacy.Column column;
            // The parse is case-sensitive and also accepts numeric strings such as "2". Any other
            // unknown name throws an ArgumentException with no message.
            if (!Enum.TryParse(fieldName, out column))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(column, value);
        }
    }
}
