/*
 * Serves AirWaterSystems_Aerodynamic_DataLegacy rows and turns field names into filter objects.
 * GetCondition maps a name onto the model's Column enum and wraps it in an EqualCondition. That
 * condition can then be given to Where, which passes it with a fresh connection to the model's
 * GetList. GetAll and GetByKey follow the same connection hand-off.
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
    public class AirWaterSystems_Aerodynamic_DataRepository : Repository<AirWaterSystems_Aerodynamic_DataLegacy>, IAirWaterSystems_Aerodynamic_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            AirWaterSystems_Aerodynamic_DataLegacy.Column column;

            // Enum.TryParse is case-sensitive here, so a name that differs from a Column member
            // only in letter case fails. A null name also fails rather than throwing. A numeric
            // string such as "3" parses even when no member has that value.
            if (!Enum.TryParse(fieldName, out column))
            {
                // The exception carries no message or parameter name, so callers see only its
                // type.
                throw new ArgumentException();
            }

            return new EqualCondition(column, value);
        }

        public override IEnumerable<AirWaterSystems_Aerodynamic_DataLegacy> GetAll()
        {
            return AirWaterSystems_Aerodynamic_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<AirWaterSystems_Aerodynamic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return AirWaterSystems_Aerodynamic_DataLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key is a single int id.
        /// </summary>
        public virtual AirWaterSystems_Aerodynamic_DataLegacy GetByKey(int id)
        {
            DbConnection connection = CreateConnection();

            return AirWaterSystems_Aerodynamic_DataLegacy.GetByKey(id, connection);
        }
    }
}
