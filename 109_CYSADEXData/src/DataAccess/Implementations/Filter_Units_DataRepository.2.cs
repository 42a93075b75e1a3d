/*
 * Reads Filter_Units_Data rows through static loaders and turns a field name plus a value into an
 * equality condition that the Where method can pass on.
 */
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_Units_DataRepository : Repository<CYSADEX.Data.Models.Filter_Units_DataLegacy>, CYSADEX.Data.DataAccess.Interfaces.IFilter_Units_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Enum.TryParse is case-sensitive here, so a name that differs only in case fails,
            // while a numeric string such as "3" parses even if no column has that value.
            bool isValidColumn = Enum.TryParse(fieldName, out Filter_Units_DataLegacy.Column column);

            // An unknown name raises an ArgumentException with no message instead of producing a
            // condition.
            if (isValidColumn == false)
                throw new ArgumentException();

            return new EqualCondition(column, value);
        }

        public override IEnumerable<Filter_Units_DataLegacy> GetAll()
        {
            var connection = CreateConnection();
            return Filter_Units_DataLegacy.GetList(connection);
        }

        public override IEnumerable<Filter_Units_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Filter_Units_DataLegacy.GetList(whereCondition, connection);
        }
        public virtual Filter_Units_DataLegacy GetByKey(int id)
        {
            var connection = CreateConnection();
            return Filter_Units_DataLegacy.GetByKey(id, connection);
        }
    }
}
