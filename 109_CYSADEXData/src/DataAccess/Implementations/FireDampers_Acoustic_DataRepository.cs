/*
 * Reads FireDampers_Acoustic_DataLegacy rows through that type's static GetList and GetByKey, and
 * each method passes a connection from CreateConnection. GetCondition builds the filters for
 * Where: it maps a column name to a Column member and wraps it, with the value, in an
 * EqualCondition.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class FireDampers_Acoustic_DataRepository : Repository<FireDampers_Acoustic_DataLegacy>, IFireDampers_Acoustic_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Matching is by exact member name. An unknown or null name raises an
            // ArgumentException that names neither the field nor the value.
            if (!Enum.TryParse(fieldName, out FireDampers_Acoustic_DataLegacy.Column field))
                throw new ArgumentException();

            return new EqualCondition(field, value);
        }

        public override IEnumerable<FireDampers_Acoustic_DataLegacy> GetAll()
        {
            return FireDampers_Acoustic_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<FireDampers_Acoustic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return FireDampers_Acoustic_DataLegacy.GetList(whereCondition, connection);
        }

        public virtual FireDampers_Acoustic_DataLegacy GetByKey(int id)
        {
            var connection = this.CreateConnection();
            return FireDampers_Acoustic_DataLegacy.GetByKey(id, connection);
        }
    }
}
