/*
 * Gives typed access to FilterOrderCodeDependenciesLegacy rows. GetAll, Where and GetByKey each
 * take a connection from CreateConnection and pass it to a static loader on the model.
 * GetCondition turns a field name string into an equality condition, which can then be passed to
 * Where.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class FilterOrderCodeDependenciesRepository : Repository<FilterOrderCodeDependenciesLegacy>, IFilterOrderCodeDependenciesRepository
    {
        public override IEnumerable<FilterOrderCodeDependenciesLegacy> GetAll()
        {
            return FilterOrderCodeDependenciesLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<FilterOrderCodeDependenciesLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return FilterOrderCodeDependenciesLegacy.GetList(whereCondition, connection);
        }

        public virtual FilterOrderCodeDependenciesLegacy GetByKey(int id)
        {
            var connection = this.CreateConnection();
            return FilterOrderCodeDependenciesLegacy.GetByKey(id, connection);
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // The name must match a Column member exactly, including case. A null or unmatched
            // name ends in an ArgumentException that carries no message.
            if (!Enum.TryParse(fieldName, out FilterOrderCodeDependenciesLegacy.Column field))
                throw new ArgumentException();

            return new EqualCondition(field, value);
        }
    }
}
