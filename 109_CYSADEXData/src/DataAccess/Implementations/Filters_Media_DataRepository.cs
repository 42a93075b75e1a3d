/*
 * Reads Filters_Media_DataLegacy rows through GetAll, Where and GetByKey, each forwarding to the
 * model with a connection from CreateConnection. GetCondition maps a field name onto a Column
 * value and wraps it with the given value in an EqualCondition, ready to pass to Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filters_Media_DataRepository : Repository<Filters_Media_DataLegacy>, IFilters_Media_DataRepository
    {
        public override IEnumerable<Filters_Media_DataLegacy> GetAll()
        {
            return Filters_Media_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Filters_Media_DataLegacy> Where(IWhereCondition whereCondition)
        {
            return Filters_Media_DataLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual Filters_Media_DataLegacy GetByKey(int id)
        {
            return Filters_Media_DataLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Filters_Media_DataLegacy.Column columnName;

            // Parsing is case-sensitive and numeric strings also parse; any name that is not a
            // Column member leads to an ArgumentException carrying no message.
            if (!Enum.TryParse(fieldName, out columnName))
                throw new ArgumentException();
            return new EqualCondition(columnName, value);
        }
    }
}
