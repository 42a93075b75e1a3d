/*
 * Serves FilterOrderCodeDependencies rows as Legacy models and looks one up by Id. It also
 * converts a field name and value into an equality condition for Where, in the same way as the
 * fan-coil and media-data repositories.
 */
using CYSADEX.Data.Models;

#pragma warning disable 1591

namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using DataAccess.Interfaces;
    using Models = CYSADEX.Data.Models;

    public class FilterOrderCodeDependenciesRepository : BaseRepository<Models.FilterOrderCodeDependencies>, IFilterOrderCodeDependenciesRepository
    {
        public FilterOrderCodeDependenciesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<FilterOrderCodeDependenciesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<FilterOrderCodeDependenciesLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.FilterOrderCodeDependenciesLegacy GetByKey(int id)
        {
            // Uses FirstOrDefault, whereas the fan-coil and media-data repositories call First for
            // the same Id lookup.
            return FirstOrDefault(x => x.Id == id);
        }

        public override DataConditions.Interfaces.IWhereCondition GetCondition(string fieldName, System.IConvertible value)
        {
            // Name parsing is case-sensitive, and a failed parse throws a bare ArgumentException
            // rather than returning a condition.
            if (!System.Enum.TryParse(fieldName, out Models.FilterOrderCodeDependenciesLegacy.Column enumValue))
            {
                throw new System.ArgumentException();
            }

            return new DataConditions.Implementations.EqualCondition(enumValue, value);
        }
    }
}
