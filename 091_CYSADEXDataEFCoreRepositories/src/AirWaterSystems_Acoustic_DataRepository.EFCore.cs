/*
 * Repository for AirWaterSystems_Acoustic_Data returned as AirWaterSystems_Acoustic_DataLegacy.
 * GetAll and Where are forwarded, GetByKey selects by Id, and GetCondition converts a field name
 * into an equality condition on the Column enum.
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
    public class AirWaterSystems_Acoustic_DataRepository : BaseRepository<AirWaterSystems_Acoustic_Data>, IAirWaterSystems_Acoustic_DataRepository
    {
        public AirWaterSystems_Acoustic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public new IEnumerable<AirWaterSystems_Acoustic_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AirWaterSystems_Acoustic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public AirWaterSystems_Acoustic_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// Produces the EqualCondition that Where consumes. For example, a field name matching a
        /// Column member with value 3 yields "that column equals 3".
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Parsing is case-sensitive and also accepts numeric strings that name no member. Null
            // or unknown names fail the parse and raise an ArgumentException with no message.
            if (!Enum.TryParse(fieldName, out AirWaterSystems_Acoustic_DataLegacy.Column column))
                throw new ArgumentException();

            return new EqualCondition(column, value);
        }
    }
}
