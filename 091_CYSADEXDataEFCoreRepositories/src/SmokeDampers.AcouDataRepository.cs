/*
 * Reads SmokeExtractDampers_Acoustic_Data rows and returns them as
 * SmokeExtractDampers_Acoustic_DataLegacy. It overrides condition building so that a field name is
 * checked against the Column enum before an EqualCondition is made. The result can then be passed
 * to Where.
 */
using CYSADEX.Core.Extensions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SmokeExtractDampers_Acoustic_DataRepository : BaseRepository<SmokeExtractDampers_Acoustic_Data>, ISmokeExtractDampers_Acoustic_DataRepository
    {
        public SmokeExtractDampers_Acoustic_DataRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public IEnumerable<SmokeExtractDampers_Acoustic_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<SmokeExtractDampers_Acoustic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public SmokeExtractDampers_Acoustic_DataLegacy GetByKey(int id)
        {
            return this.First(x => x.Id == id);
        }

        /// <summary>
        /// Turns a field name and value into an equality condition on that column, in place of the
        /// base behavior.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Enum.TryParse is case-sensitive here, so "id" does not match a member spelled "Id".
            // A numeric string such as "3" still parses, even if no member has that value.
            if (!Enum.TryParse(fieldName, out SmokeExtractDampers_Acoustic_DataLegacy.Column column))
            {
                // An unknown field name stops the call with an ArgumentException that has no
                // message.
                throw new ArgumentException();
            }

            // The value is passed through without type conversion, so it must suit the column when
            // the condition is applied.
            return new EqualCondition(column, value);
        }
    }
}
