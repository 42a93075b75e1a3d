/*
 * Reads Grilles_Aerodynamic_DataLegacy rows. GetAll, Where and GetByKey forward to the model's
 * static loaders with a connection from CreateConnection, and GetCondition turns a column name
 * into an equality condition for Where.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Grilles_Aerodynamic_DataRepository : Repository<Grilles_Aerodynamic_DataLegacy>, IGrilles_Aerodynamic_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Only names of Grilles_Aerodynamic_DataLegacy.Column members are accepted. A name
            // parsed against another model's Column enum fails here unless this enum has a member
            // with the same name.
            if (!Enum.TryParse(fieldName, out Grilles_Aerodynamic_DataLegacy.Column field))
                throw new ArgumentException();

            return new EqualCondition(field, value);
        }

        public override IEnumerable<Grilles_Aerodynamic_DataLegacy> GetAll()
        {
            return Grilles_Aerodynamic_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Grilles_Aerodynamic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            return Grilles_Aerodynamic_DataLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual Grilles_Aerodynamic_DataLegacy GetByKey(int id)
        {
            return Grilles_Aerodynamic_DataLegacy.GetByKey(id, CreateConnection());
        }
    }
}
