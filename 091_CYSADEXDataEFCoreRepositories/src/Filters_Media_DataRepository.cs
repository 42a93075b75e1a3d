/*
 * Serves Filters_Media_Data rows as Legacy models and gets one by Id through First. It also builds
 * an equality condition from a field name, which callers can hand to Where.
 */
using CYSADEX.Data.Models;

#pragma warning disable 1591

namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using DataAccess.Interfaces;
    using Models = CYSADEX.Data.Models;

    public class Filters_Media_DataRepository : BaseRepository<Models.Filters_Media_Data>, IFilters_Media_DataRepository
    {
        public Filters_Media_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Filters_Media_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Filters_Media_DataLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.Filters_Media_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// If fieldName spells a Column member exactly, TryParse yields that member and the
        /// condition compares it with value; a lower-cased name fails the case-sensitive parse and
        /// throws ArgumentException.
        /// </summary>
        public override DataConditions.Interfaces.IWhereCondition GetCondition(string fieldName, System.IConvertible value)
        {
            if (!System.Enum.TryParse(fieldName, out Models.Filters_Media_DataLegacy.Column enumValue))
            {
                throw new System.ArgumentException();
            }

            return new DataConditions.Implementations.EqualCondition(enumValue, value);
        }
    }
}
