/*
 * Repository for AirWaterSystems_Aerodynamic_Data returned as
 * AirWaterSystems_Aerodynamic_DataLegacy. It forwards GetAll and Where to the base class, selects
 * a row by Id, and overrides GetCondition to map a text field name onto the Column enum for an
 * equality filter.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AirWaterSystems_Aerodynamic_DataRepository : BaseRepository<AirWaterSystems_Aerodynamic_Data>, IAirWaterSystems_Aerodynamic_DataRepository
    {
        public AirWaterSystems_Aerodynamic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public new IEnumerable<AirWaterSystems_Aerodynamic_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AirWaterSystems_Aerodynamic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public AirWaterSystems_Aerodynamic_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// Builds an EqualCondition on the parsed column, so a string field name plus a value
        /// becomes an argument for Where.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // A differently cased name fails, while a numeric string passes even when no member
            // carries that value. A null or unknown name throws an ArgumentException without a
            // message.
            if (!Enum.TryParse(fieldName, out AirWaterSystems_Aerodynamic_DataLegacy.Column column))
                throw new ArgumentException();

            return new EqualCondition(column, value);
        }
    }
}
