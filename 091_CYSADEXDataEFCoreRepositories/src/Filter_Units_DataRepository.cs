/*
 * Repository for Filter_Units_Data records that adds a lookup by Id and a factory for single-field
 * equality conditions on top of the shared base class. GetAll and Where pass straight to the base,
 * while GetCondition maps a column name onto the Legacy column enum before building the condition.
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
    public class Filter_Units_DataRepository : BaseRepository<Filter_Units_Data>, IFilter_Units_DataRepository
    {
        public Filter_Units_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<Filter_Units_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Filter_Units_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Filter_Units_DataLegacy GetByKey(int id)
        {
            return this.FirstOrDefault(x => x.Id == id);
        }

        /// <summary>
        /// An unknown column name throws an ArgumentException that carries no message.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            if (!Enum.TryParse(fieldName, out Filter_Units_DataLegacy.Column fieldNameEnum))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(fieldNameEnum, value);
        }
    }
}
