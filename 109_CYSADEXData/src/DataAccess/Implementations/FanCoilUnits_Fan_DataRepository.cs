/*
 * Reads FanCoilUnits_Fan_DataLegacy rows through GetAll, Where and GetByKey, each forwarding to
 * the model with a connection from CreateConnection. GetCondition turns a field name into an
 * EqualCondition on the matching Column value, so a caller can build a condition by name and then
 * pass it to Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class FanCoilUnits_Fan_DataRepository : Repository<FanCoilUnits_Fan_DataLegacy>, IFanCoilUnits_Fan_DataRepository
    {
        public override IEnumerable<FanCoilUnits_Fan_DataLegacy> GetAll()
        {
            return FanCoilUnits_Fan_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<FanCoilUnits_Fan_DataLegacy> Where(IWhereCondition whereCondition)
        {
            return FanCoilUnits_Fan_DataLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual FanCoilUnits_Fan_DataLegacy GetByKey(int id)
        {
            return FanCoilUnits_Fan_DataLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            FanCoilUnits_Fan_DataLegacy.Column columnName;

            // Enum.TryParse here is case-sensitive and also accepts numeric strings; a name
            // matching no Column member makes the method throw an ArgumentException without a
            // message.
            if (!Enum.TryParse(fieldName, out columnName))
                throw new ArgumentException();
            return new EqualCondition(columnName, value);
        }
    }
}
