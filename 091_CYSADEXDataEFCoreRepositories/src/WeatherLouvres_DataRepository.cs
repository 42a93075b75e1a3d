/*
 * Repository for weather louvre data rows that exposes BaseRepository's generic queries, a lookup
 * by Id, and string-to-column equality filters.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class WeatherLouvres_DataRepository : BaseRepository<WeatherLouvres_Data>, IWeatherLouvres_DataRepository
    {
        public WeatherLouvres_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        #region overrides

        public new IEnumerable<WeatherLouvres_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<WeatherLouvres_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Delegates to BaseRepository's First with an Id predicate, so it returns the row whose Id
        /// equals the argument.
        /// </summary>
        public WeatherLouvres_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// Unknown or wrongly-cased field names throw ArgumentException, because they fail to parse
        /// to a Column member.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            WeatherLouvres_DataLegacy.Column columnEnum;
            var success = Enum.TryParse(fieldName, out columnEnum);
            if (!success) throw new ArgumentException();

            return new EqualCondition(columnEnum, value);
        }
        #endregion //overrides
    }
}
