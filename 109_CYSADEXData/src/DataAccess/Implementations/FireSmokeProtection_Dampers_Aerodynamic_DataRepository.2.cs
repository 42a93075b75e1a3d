/*
 * Reads aerodynamic data for fire and smoke protection dampers through static
 * FireSmokeProtection_Dampers_Aerodynamic_DataLegacy loaders, and maps column names to equality
 * conditions that Where can use.
 */
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class FireSmokeProtection_Dampers_Aerodynamic_DataRepository :
        Repository<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy>,
        CYSADEX.Data.DataAccess.Interfaces.IFireSmokeProtection_Dampers_Aerodynamic_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Parsing against the model's Column enum is case-sensitive; a numeric string still
            // parses even when it names no member.
            bool isValidColumn = Enum.TryParse(fieldName, out FireSmokeProtection_Dampers_Aerodynamic_DataLegacy.Column column);

            // A failed parse throws an ArgumentException with no message, so callers must pass
            // names that exist in Column.
            if (isValidColumn == false)
                throw new ArgumentException();

            return new EqualCondition(column, value);
        }

        public override IEnumerable<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy> GetAll()
        {
            var connection = CreateConnection();
            return FireSmokeProtection_Dampers_Aerodynamic_DataLegacy.GetList(connection);
        }

        public override IEnumerable<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return FireSmokeProtection_Dampers_Aerodynamic_DataLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// Fetches a single row by integer id through the model's key query instead of filtering
        /// the full list.
        /// </summary>
        public virtual FireSmokeProtection_Dampers_Aerodynamic_DataLegacy GetByKey(int id)
        {
            var connection = CreateConnection();
            return FireSmokeProtection_Dampers_Aerodynamic_DataLegacy.GetByKey(id, connection);
        }
    }
}
