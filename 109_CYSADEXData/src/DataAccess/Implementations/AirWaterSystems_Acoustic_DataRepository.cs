/*
 * Reads AirWaterSystems_Acoustic_DataLegacy rows and builds equality filters from a column name
 * supplied as text. A condition from GetCondition can be passed to Where, while GetAll and
 * GetByKey go straight to the model. Each data call uses its own connection from CreateConnection.
 */
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class AirWaterSystems_Acoustic_DataRepository : Repository<AirWaterSystems_Acoustic_DataLegacy>, IAirWaterSystems_Acoustic_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Numeric text such as "2" also parses, and selects the column whose enum value is 2.
            if (!Enum.TryParse<AirWaterSystems_Acoustic_DataLegacy.Column>(fieldName, out var parsed))
            {
                throw new ArgumentException();
            }

            // The value is passed on as any IConvertible, without being checked against the
            // column's type.
            return new EqualCondition(parsed, value);
        }

        public override IEnumerable<AirWaterSystems_Acoustic_DataLegacy> GetAll()
        {
            return AirWaterSystems_Acoustic_DataLegacy.GetList(this.CreateConnection());
        }

        public override IEnumerable<AirWaterSystems_Acoustic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var cn = this.CreateConnection();
            return AirWaterSystems_Acoustic_DataLegacy.GetList(whereCondition, cn);
        }

        public virtual AirWaterSystems_Acoustic_DataLegacy GetByKey(int id)
        {
            var cn = this.CreateConnection();
            return AirWaterSystems_Acoustic_DataLegacy.GetByKey(id, cn);
        }
    }
}
