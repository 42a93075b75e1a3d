/*
 * Repository for AirWaterSystems_Passive_Beams_Capacity_Data returned as
 * AirWaterSystems_Passive_Beams_Capacity_DataLegacy. It forwards GetAll and Where, looks a row up
 * by Id, and overrides GetCondition so callers can name a column as text when building an equality
 * filter.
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
    public class AirWaterSystems_Passive_Beams_Capacity_DataRepository : BaseRepository<AirWaterSystems_Passive_Beams_Capacity_Data>, IAirWaterSystems_Passive_Beams_Capacity_DataRepository
    {
        public AirWaterSystems_Passive_Beams_Capacity_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public new IEnumerable<AirWaterSystems_Passive_Beams_Capacity_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AirWaterSystems_Passive_Beams_Capacity_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public AirWaterSystems_Passive_Beams_Capacity_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// Maps fieldName onto this entity's Column enum and wraps it with value in an
        /// EqualCondition for use with Where.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Parsing is case-sensitive and also accepts numeric text that names no member. A null
            // or unrecognised name makes TryParse return false, and the method then throws an
            // ArgumentException with no message.
            if (!Enum.TryParse(fieldName, out AirWaterSystems_Passive_Beams_Capacity_DataLegacy.Column column))
                throw new ArgumentException();

            return new EqualCondition(column, value);
        }
    }
}
