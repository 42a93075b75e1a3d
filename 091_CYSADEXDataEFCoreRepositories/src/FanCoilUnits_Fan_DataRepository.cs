/*
 * Serves FanCoilUnits_Fan_Data rows as Legacy models and fetches one by Id. It also turns a field
 * name plus a value into an equality condition that callers can pass back to Where.
 */
using CYSADEX.Data.Models;

#pragma warning disable 1591

namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using DataAccess.Interfaces;
    using Models = CYSADEX.Data.Models;

    public class FanCoilUnits_Fan_DataRepository : BaseRepository<Models.FanCoilUnits_Fan_Data>, IFanCoilUnits_Fan_DataRepository
    {
        public FanCoilUnits_Fan_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<FanCoilUnits_Fan_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<FanCoilUnits_Fan_DataLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.FanCoilUnits_Fan_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// Enum.TryParse matches the name against Column case-sensitively and also accepts a
        /// numeric string, even one naming no defined member; any other text raises an
        /// ArgumentException that carries no message.
        /// </summary>
        public override DataConditions.Interfaces.IWhereCondition GetCondition(string fieldName, System.IConvertible value)
        {
            if (!System.Enum.TryParse(fieldName, out Models.FanCoilUnits_Fan_DataLegacy.Column enumValue))
            {
                throw new System.ArgumentException();
            }

            return new DataConditions.Implementations.EqualCondition(enumValue, value);
        }
    }
}
