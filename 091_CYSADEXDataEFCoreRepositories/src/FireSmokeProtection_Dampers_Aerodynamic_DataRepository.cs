/*
 * Repository for aerodynamic data of fire and smoke protection dampers. Besides the base GetAll
 * and Where passthroughs, it finds a record by Id and builds an EqualCondition from a column name,
 * so callers can filter by name without referring to the column enum.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess;


namespace CYSADEX.Data.EFCore.Repositories
{
    public class FireSmokeProtection_Dampers_Aerodynamic_DataRepository : BaseRepository<FireSmokeProtection_Dampers_Aerodynamic_Data>, IFireSmokeProtection_Dampers_Aerodynamic_DataRepository
    {
        public FireSmokeProtection_Dampers_Aerodynamic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Only Id is compared, and the base First performs the lookup.
        /// </summary>
        public FireSmokeProtection_Dampers_Aerodynamic_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// A name that is not a Column member, including one that differs only in letter case,
        /// leads to an ArgumentException.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            if (!Enum.TryParse(fieldName, out FireSmokeProtection_Dampers_Aerodynamic_DataLegacy.Column fieldNameEnum))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(fieldNameEnum, value);
        }
    }
}
