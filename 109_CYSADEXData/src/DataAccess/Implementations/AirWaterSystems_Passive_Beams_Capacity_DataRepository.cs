/*
 * Serves AirWaterSystems_Passive_Beams_Capacity_DataLegacy rows and builds filters from field
 * names. GetCondition turns a name into the model's Column enum and pairs it with a value in an
 * EqualCondition. Where hands such a condition, together with a connection from CreateConnection,
 * to the model's GetList. GetAll and GetByKey use the same hand-off.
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
    public class AirWaterSystems_Passive_Beams_Capacity_DataRepository : Repository<AirWaterSystems_Passive_Beams_Capacity_DataLegacy>, IAirWaterSystems_Passive_Beams_Capacity_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            AirWaterSystems_Passive_Beams_Capacity_DataLegacy.Column column;

            // Matching is exact and case-sensitive, and a null name yields false instead of an
            // exception from TryParse. A number written as text is accepted as a column even if
            // Column has no member with that value.
            if (!Enum.TryParse(fieldName, out column))
            {
                // Any name that is not recognized ends here, with a bare ArgumentException.
                throw new ArgumentException();
            }

            return new EqualCondition(column, value);
        }

        public override IEnumerable<AirWaterSystems_Passive_Beams_Capacity_DataLegacy> GetAll()
        {
            return AirWaterSystems_Passive_Beams_Capacity_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<AirWaterSystems_Passive_Beams_Capacity_DataLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return AirWaterSystems_Passive_Beams_Capacity_DataLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key is a single int id.
        /// </summary>
        public virtual AirWaterSystems_Passive_Beams_Capacity_DataLegacy GetByKey(int id)
        {
            DbConnection connection = CreateConnection();

            return AirWaterSystems_Passive_Beams_Capacity_DataLegacy.GetByKey(id, connection);
        }
    }
}
