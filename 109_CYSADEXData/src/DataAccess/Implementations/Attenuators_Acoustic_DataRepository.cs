/*
 * Reads Attenuators_Acoustic_DataLegacy rows and converts field names into equality filters. Each
 * read method takes a connection from the base Repository and gives it to a static method on the
 * model. GetCondition builds the EqualCondition that Where can then apply, and it only accepts
 * names of the model's Column enum.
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
    public class Attenuators_Acoustic_DataRepository : Repository<Attenuators_Acoustic_DataLegacy>, IAttenuators_Acoustic_DataRepository
    {

        public override IEnumerable<Attenuators_Acoustic_DataLegacy> GetAll()
        {
            return Attenuators_Acoustic_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Attenuators_Acoustic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return Attenuators_Acoustic_DataLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key is a single int id.
        /// </summary>
        public virtual Attenuators_Acoustic_DataLegacy GetByKey(int id)
        {
            DbConnection connection = CreateConnection();

            return Attenuators_Acoustic_DataLegacy.GetByKey(id, connection);
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Attenuators_Acoustic_DataLegacy.Column column;

            // The name has to match a Column member exactly, including letter case. Null fails the
            // parse, while a numeric string or comma-joined names still parse.
            if (!Enum.TryParse(fieldName, out column))
            {
                // This throws without a message.
                throw new ArgumentException();
            }

            return new EqualCondition(column, value);
        }
    }
}
