/*
 * Gives access to FireSmokeProtection_Dampers_Aerodynamic_DataLegacy rows. Each read gets its
 * connection from CreateConnection on that call and hands it to a static method on the model. A
 * filtered read first calls GetCondition with a column name and a value, then passes the resulting
 * condition to Where.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class FireSmokeProtection_Dampers_Aerodynamic_DataRepository : Repository<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy>, IFireSmokeProtection_Dampers_Aerodynamic_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // A name not found in the Column enum, including a case mismatch, stops here with an
            // ArgumentException, and no condition is built.
            if (!Enum.TryParse(fieldName, out FireSmokeProtection_Dampers_Aerodynamic_DataLegacy.Column field))
                throw new ArgumentException();

            return new EqualCondition(field, value);
        }

        public override IEnumerable<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy> GetAll()
        {
            return FireSmokeProtection_Dampers_Aerodynamic_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return FireSmokeProtection_Dampers_Aerodynamic_DataLegacy.GetList(whereCondition, connection);
        }

        public virtual FireSmokeProtection_Dampers_Aerodynamic_DataLegacy GetByKey(int id)
        {
            var connection = this.CreateConnection();
            return FireSmokeProtection_Dampers_Aerodynamic_DataLegacy.GetByKey(id, connection);
        }
    }
}
