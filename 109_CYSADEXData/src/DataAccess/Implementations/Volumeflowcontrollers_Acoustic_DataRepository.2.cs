/*
 * Reads Volumeflowcontrollers_Acoustic_DataLegacy rows through the model's static queries, each
 * given a connection from the inherited CreateConnection. Rows come back in full, by condition, or
 * by integer id. GetCondition turns a column name given as text into an equality condition, so
 * that callers can build filters for Where without referring to the Column enum.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Volumeflowcontrollers_Acoustic_DataRepository : Repository<Volumeflowcontrollers_Acoustic_DataLegacy>, IVolumeflowcontrollers_Acoustic_DataRepository
    {
        public override IEnumerable<Volumeflowcontrollers_Acoustic_DataLegacy> GetAll()
        {
            return Volumeflowcontrollers_Acoustic_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Volumeflowcontrollers_Acoustic_DataLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return Volumeflowcontrollers_Acoustic_DataLegacy.GetList(whereCondition, connection);
        }
        public virtual Volumeflowcontrollers_Acoustic_DataLegacy GetByKey(int id)
        {
            DbConnection connection = CreateConnection();
            return Volumeflowcontrollers_Acoustic_DataLegacy.GetByKey(id, connection);
        }

        /// <summary>
        /// Parses fieldName into a Volumeflowcontrollers_Acoustic_DataLegacy.Column member with
        /// case-sensitive Enum.TryParse and throws ArgumentException when it names no column. A
        /// numeric string is accepted as an underlying value. The value is passed into
        /// EqualCondition unchanged.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Volumeflowcontrollers_Acoustic_DataLegacy.Column columnEnum;
            if (!Enum.TryParse(fieldName, out columnEnum))
            {
                throw new ArgumentException();
            }
            return new EqualCondition(columnEnum, value);
        }
    }
}
