/*
 * Serves AirWaterSystems_Capacity_DataLegacy rows and builds equality filters from field names.
 * GetCondition resolves the name against the model's Column enum, and Where passes the resulting
 * condition with a connection to the model's GetList. GetAll and GetByKey each take their own
 * connection in the same way.
 */
using System;
using System.Data.Common;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using JetBrains.Annotations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    [UsedImplicitly]
    public class AirWaterSystems_Capacity_DataRepository : Repository<AirWaterSystems_Capacity_DataLegacy>, IAirWaterSystems_Capacity_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            AirWaterSystems_Capacity_DataLegacy.Column column;

            // The field name must spell a Column member exactly, since this overload does not
            // ignore case. Comma-separated names or a numeric string also parse, because
            // Enum.TryParse accepts those forms.
            if (!Enum.TryParse(fieldName, out column))
            {
                throw new ArgumentException();
            }

            // The raw IConvertible value is stored with the column without any conversion here.
            return new EqualCondition(column, value);
        }

        public override IEnumerable<AirWaterSystems_Capacity_DataLegacy> GetAll()
        {
            return AirWaterSystems_Capacity_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<AirWaterSystems_Capacity_DataLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return AirWaterSystems_Capacity_DataLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The lookup uses a single int id as the key.
        /// </summary>
        public virtual AirWaterSystems_Capacity_DataLegacy GetByKey(int id)
        {
            DbConnection connection = CreateConnection();

            return AirWaterSystems_Capacity_DataLegacy.GetByKey(id, connection);
        }
    }
}
