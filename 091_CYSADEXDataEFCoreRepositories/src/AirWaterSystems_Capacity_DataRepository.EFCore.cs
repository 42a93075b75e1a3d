/*
 * Repository for AirWaterSystems_Capacity_Data returned as AirWaterSystems_Capacity_DataLegacy.
 * GetAll and Where forward to the base class, GetByKey selects by Id, and GetCondition turns a
 * field name into an equality condition on the Column enum.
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
    public class AirWaterSystems_Capacity_DataRepository : BaseRepository<AirWaterSystems_Capacity_Data>, IAirWaterSystems_Capacity_DataRepository
    {
        public AirWaterSystems_Capacity_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public new IEnumerable<AirWaterSystems_Capacity_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AirWaterSystems_Capacity_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public AirWaterSystems_Capacity_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// Returns an EqualCondition pairing the parsed column with value, ready to pass to Where.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Only exact-case member names or numeric strings parse, and numeric text is accepted
            // even without a matching member. A null or any other name throws an ArgumentException
            // without a message.
            if (!Enum.TryParse(fieldName, out AirWaterSystems_Capacity_DataLegacy.Column column))
                throw new ArgumentException();

            return new EqualCondition(column, value);
        }
    }
}
