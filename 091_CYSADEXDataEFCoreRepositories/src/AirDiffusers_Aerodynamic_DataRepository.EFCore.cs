/*
 * Repository for AirDiffusers_Aerodynamic_Data returned as AirDiffusers_Aerodynamic_DataLegacy. It
 * offers forwarded GetAll and Where, a lookup by Id, and a GetCondition override that maps a text
 * field name onto the Column enum to build an equality condition.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AirDiffusers_Aerodynamic_DataRepository : BaseRepository<AirDiffusers_Aerodynamic_Data>, IAirDiffusers_Aerodynamic_DataRepository
    {
        public AirDiffusers_Aerodynamic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public new IEnumerable<AirDiffusers_Aerodynamic_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AirDiffusers_Aerodynamic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public AirDiffusers_Aerodynamic_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// Turns a field name and value into an EqualCondition on the parsed Column, so callers can
        /// build Where filters from strings.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Names must match a Column member exactly, including case, although numeric text also
            // parses. A null or unmatched name returns false and throws an ArgumentException
            // without a message.
            if (!Enum.TryParse(fieldName, out AirDiffusers_Aerodynamic_DataLegacy.Column column))
                throw new ArgumentException();

            return new EqualCondition(column, value);
        }
    }
}
