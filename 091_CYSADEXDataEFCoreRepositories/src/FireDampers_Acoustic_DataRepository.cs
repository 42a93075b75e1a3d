/*
 * Repository for fire damper acoustic data. It exposes the base listing and condition queries, a
 * lookup by Id, and a factory that turns a column name and a value into an equality condition.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;


namespace CYSADEX.Data.EFCore.Repositories
{
    public class FireDampers_Acoustic_DataRepository : BaseRepository<FireDampers_Acoustic_Data>, IFireDampers_Acoustic_DataRepository
    {
        public FireDampers_Acoustic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<FireDampers_Acoustic_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<FireDampers_Acoustic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Uses the base First lookup, whereas Filter_Units_DataRepository uses FirstOrDefault for
        /// the same Id search.
        /// </summary>
        public FireDampers_Acoustic_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// fieldName must match a FireDampers_Acoustic_DataLegacy.Column member; otherwise an
        /// ArgumentException without a message is thrown.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            if (!Enum.TryParse(fieldName, out FireDampers_Acoustic_DataLegacy.Column fieldNameEnum))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(fieldNameEnum, value);
        }
    }
}
