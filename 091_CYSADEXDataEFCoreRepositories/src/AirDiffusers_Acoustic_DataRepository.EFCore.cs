/*
 * Repository for AirDiffusers_Acoustic_Data returned as AirDiffusers_Acoustic_DataLegacy. It
 * offers forwarded GetAll and Where and a lookup by Id, and it overrides GetCondition so a field
 * name given as text becomes an equality condition that Where can take.
 */
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AirDiffusers_Acoustic_DataRepository : BaseRepository<AirDiffusers_Acoustic_Data>, IAirDiffusers_Acoustic_DataRepository
    {
        public AirDiffusers_Acoustic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public new IEnumerable<AirDiffusers_Acoustic_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AirDiffusers_Acoustic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public AirDiffusers_Acoustic_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// A name such as "Id" parses to the Column member of that name, if one exists, and pairs
        /// with value in an EqualCondition.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // TryParse is case-sensitive here and also accepts a numeric string even when no
            // member has that value. An unknown or null name returns false and leads to an
            // ArgumentException with no message.
            if (!Enum.TryParse(fieldName, out AirDiffusers_Acoustic_DataLegacy.Column column))
                throw new ArgumentException();

            return new EqualCondition(column, value);
        }
    }
}
