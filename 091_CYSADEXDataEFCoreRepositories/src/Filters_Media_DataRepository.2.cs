/*
 * Repository for Filters_Media_Data on BaseRepository, with GetAll and Where forwarded under
 * Filters_Media_DataLegacy types. GetByKey finds a row by Id through First. GetCondition is
 * overridden to turn a column name and a value into an equality condition on
 * Filters_Media_DataLegacy.Column.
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
    public class Filters_Media_DataRepository : BaseRepository<Filters_Media_Data>, IFilters_Media_DataRepository
    {
        #region Constructors

        public Filters_Media_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<Filters_Media_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Filters_Media_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Filters_Media_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Filters_Media_DataLegacy.Column field;

            // A fieldName that names no Column member throws an ArgumentException before any
            // condition is built. The value goes to EqualCondition as given.
            if (!Enum.TryParse(fieldName, out field)) throw new ArgumentException();
            return new EqualCondition(field, value);
        }

        #endregion Methods
    }
}
