/*
 * Reads WeatherLouvres_Data rows through the base repository as the Legacy model. It also fetches
 * one row by Id and turns a column name into an equality condition that can be passed to Where.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Implementations;
    using DataConditions.Interfaces;
    using CYSADEX.Data.Models;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Linq.Expressions;
    using WeatherLouvres_DataLegacy = Models.WeatherLouvres_DataLegacy;

    public class WeatherLouvres_DataRepository : BaseRepository<WeatherLouvres_Data>, IWeatherLouvres_DataRepository
    {
        public WeatherLouvres_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<WeatherLouvres_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<WeatherLouvres_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// First throws InvalidOperationException when no row has this Id; callers get no null
        /// result.
        /// </summary>
        public WeatherLouvres_DataLegacy GetByKey(int id)
        {
            return base.First(x => x.Id == id);
        }

        /// <summary>
        /// The field name must match a WeatherLouvres_DataLegacy.Column member exactly, or a
        /// numeric string; anything else throws an ArgumentException without a message.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            WeatherLouvres_DataLegacy.Column column;
            var res = Enum.TryParse(fieldName, out column);

            if (!res) throw new ArgumentException();

            return new EqualCondition(column, value);
        }
    }
}
