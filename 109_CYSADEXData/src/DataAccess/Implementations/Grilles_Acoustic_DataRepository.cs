/*
 * Reads Grilles_Acoustic_DataLegacy rows. GetAll, Where and GetByKey forward to the model's static
 * loaders with a connection from CreateConnection, and GetCondition turns a column name into an
 * equality condition for Where.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Grilles_Acoustic_DataRepository : Repository<Grilles_Acoustic_DataLegacy>, IGrilles_Acoustic_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            if (!Enum.TryParse(fieldName, out Grilles_Acoustic_DataLegacy.Column field))
                throw new ArgumentException();

            return new EqualCondition(field, value);
        }

        public override IEnumerable<Grilles_Acoustic_DataLegacy> GetAll()
        {
            return Grilles_Acoustic_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Grilles_Acoustic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            return Grilles_Acoustic_DataLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// id is passed through without checks, so the model's GetByKey decides what comes back for
        /// an id with no row.
        /// </summary>
        public virtual Grilles_Acoustic_DataLegacy GetByKey(int id)
        {
            return Grilles_Acoustic_DataLegacy.GetByKey(id, CreateConnection());
        }
    }
}
