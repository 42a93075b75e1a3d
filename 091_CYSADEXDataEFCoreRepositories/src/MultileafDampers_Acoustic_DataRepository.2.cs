/*
 * Repository for multileaf damper acoustic data. It passes listing and filtering to BaseRepository
 * and overrides how a field name and value become a filter condition, using the legacy model's
 * Column enum.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class MultileafDampers_Acoustic_DataRepository : BaseRepository<MultileafDampers_Acoustic_Data>, IMultileafDampers_Acoustic_DataRepository
    {
        public MultileafDampers_Acoustic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<MultileafDampers_Acoustic_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<MultileafDampers_Acoustic_DataLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Builds an equality filter from a column name and a value.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Enum.TryParse here is case-sensitive and also accepts numeric text, so "Id" must
            // match the member name exactly, while a string such as "2" parses as that number even
            // when no member has it.
            var isNamedProperty = Enum.TryParse(fieldName, out MultileafDampers_Acoustic_DataLegacy.Column column);
            // An unknown field name stops the call with an ArgumentException that carries no
            // message, rather than producing a condition.
            if (!isNamedProperty) throw new ArgumentException();
            return new EqualCondition(column, value);
        }
    }
}
