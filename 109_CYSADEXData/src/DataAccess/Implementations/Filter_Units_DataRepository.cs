/*
 * Reads Filter_Units_DataLegacy rows through that type's static loaders, passing each one a
 * connection from CreateConnection. GetCondition builds an equality condition from a column name
 * so callers can filter with Where, and GetByKey fetches one row by integer id.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_Units_DataRepository : Repository<Filter_Units_DataLegacy>, IFilter_Units_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // The name must equal a Column member exactly, case included, and Enum.TryParse also
            // accepts a numeric string. A null or unmatched name throws an ArgumentException
            // without a message.
            if (!Enum.TryParse(fieldName, out Filter_Units_DataLegacy.Column field))
                throw new ArgumentException();

            return new EqualCondition(field, value);
        }

        public override IEnumerable<Filter_Units_DataLegacy> GetAll()
        {
            return Filter_Units_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Filter_Units_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_Units_DataLegacy.GetList(whereCondition, connection);
        }

        public virtual Filter_Units_DataLegacy GetByKey(int id)
        {
            var connection = this.CreateConnection();
            return Filter_Units_DataLegacy.GetByKey(id, connection);
        }
    }
}
