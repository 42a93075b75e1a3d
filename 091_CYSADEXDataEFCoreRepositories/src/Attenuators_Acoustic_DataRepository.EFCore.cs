/*
 * Repository for Attenuators_Acoustic_Data returned as Attenuators_Acoustic_DataLegacy. GetAll and
 * Where forward to the base class, GetByKey selects by Id, and GetCondition converts a field name
 * into an equality condition on the Column enum.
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
    public class Attenuators_Acoustic_DataRepository : BaseRepository<Attenuators_Acoustic_Data>, IAttenuators_Acoustic_DataRepository
    {
        public Attenuators_Acoustic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public new IEnumerable<Attenuators_Acoustic_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Attenuators_Acoustic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Attenuators_Acoustic_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// Builds the EqualCondition that Where accepts from a column name given as text and the
        /// value to compare against.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Member names must match exactly, including case, while any numeric string also
            // parses. A null or unknown name fails and throws an ArgumentException that carries no
            // message.
            if (!Enum.TryParse(fieldName, out Attenuators_Acoustic_DataLegacy.Column column))
                throw new ArgumentException();

            return new EqualCondition(column, value);
        }
    }
}
