/*
 * Repository for FanCoilUnits_Fan_Data on BaseRepository. It forwards GetAll and Where under
 * FanCoilUnits_Fan_DataLegacy types and finds a row by Id. It also overrides GetCondition so that
 * a field given by name becomes an equality condition on the matching
 * FanCoilUnits_Fan_DataLegacy.Column value.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class FanCoilUnits_Fan_DataRepository : BaseRepository<FanCoilUnits_Fan_Data>, IFanCoilUnits_Fan_DataRepository
    {
        #region Constructors

        public FanCoilUnits_Fan_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<FanCoilUnits_Fan_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<FanCoilUnits_Fan_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public FanCoilUnits_Fan_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            FanCoilUnits_Fan_DataLegacy.Column field;

            // Enum.TryParse is case-sensitive here and also accepts a numeric string such as "2".
            // Any name outside the Column enum throws an ArgumentException with no message.
            if (!Enum.TryParse(fieldName, out field)) throw new ArgumentException();
            return new EqualCondition(field, value);
        }

        #endregion Methods
    }
}
