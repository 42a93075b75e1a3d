/*
 * Reads AirDiffusers_Aerodynamic_DataLegacy rows and offers a bridge from text to a condition.
 * GetCondition checks the field name against the model's Column enum and wraps it, together with
 * the value, in an EqualCondition that Where accepts. Every data method gets a new connection from
 * CreateConnection and calls the model's static loaders.
 */
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class AirDiffusers_Aerodynamic_DataRepository : Repository<AirDiffusers_Aerodynamic_DataLegacy>, IAirDiffusers_Aerodynamic_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            if (!Enum.TryParse<AirDiffusers_Aerodynamic_DataLegacy.Column>(fieldName, out var parsed))
            {
                // Reached for any name outside Column, including one that differs only in letter
                // case, because TryParse here is case-sensitive. The exception carries no message
                // or parameter name.
                throw new ArgumentException();
            }

            return new EqualCondition(parsed, value);
        }

        public override IEnumerable<AirDiffusers_Aerodynamic_DataLegacy> GetAll()
        {
            return AirDiffusers_Aerodynamic_DataLegacy.GetList(this.CreateConnection());
        }

        public override IEnumerable<AirDiffusers_Aerodynamic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var cn = this.CreateConnection();
            return AirDiffusers_Aerodynamic_DataLegacy.GetList(whereCondition, cn);
        }

        public virtual AirDiffusers_Aerodynamic_DataLegacy GetByKey(int id)
        {
            var cn = this.CreateConnection();
            return AirDiffusers_Aerodynamic_DataLegacy.GetByKey(id, cn);
        }
    }
}
