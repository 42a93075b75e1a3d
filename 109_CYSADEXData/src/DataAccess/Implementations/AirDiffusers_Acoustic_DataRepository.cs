/*
 * Reads AirDiffusers_Acoustic_DataLegacy rows and lets callers filter on a column whose name is
 * given as text. GetCondition turns a field name and a value into an EqualCondition that Where can
 * run. GetAll, Where and GetByKey each open a new connection via CreateConnection and hand the
 * work to the model.
 */
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class AirDiffusers_Acoustic_DataRepository : Repository<AirDiffusers_Acoustic_DataLegacy>, IAirDiffusers_Acoustic_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Enum.TryParse compares names case-sensitively and also accepts numeric text, so "0"
            // parses to the column with enum value 0. Any other name that is not in Column leads
            // to the throw below.
            if (!Enum.TryParse<AirDiffusers_Acoustic_DataLegacy.Column>(fieldName, out var parsed))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(parsed, value);
        }

        public override IEnumerable<AirDiffusers_Acoustic_DataLegacy> GetAll()
        {
            return AirDiffusers_Acoustic_DataLegacy.GetList(this.CreateConnection());
        }

        public override IEnumerable<AirDiffusers_Acoustic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var cn = this.CreateConnection();
            return AirDiffusers_Acoustic_DataLegacy.GetList(whereCondition, cn);
        }

        public virtual AirDiffusers_Acoustic_DataLegacy GetByKey(int id)
        {
            var cn = this.CreateConnection();
            return AirDiffusers_Acoustic_DataLegacy.GetByKey(id, cn);
        }
    }
}
