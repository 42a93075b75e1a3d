/*
 * Reads VDICategoryLegacy rows through the model's static queries, each with a connection from the
 * inherited CreateConnection. GetCondition turns a field name and a value into an equality
 * condition of the kind that Where accepts.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class VDICategoryRepository : Repository<VDICategoryLegacy>, IVDICategoryRepository
    {
        public override IEnumerable<VDICategoryLegacy> GetAll()
        {
            return VDICategoryLegacy.GetList(CreateConnection());
        }
        public override IEnumerable<VDICategoryLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return VDICategoryLegacy.GetList(whereCondition, connection);
        }
        public virtual VDICategoryLegacy GetByKey(int id)
        {
            DbConnection connection = CreateConnection();
            return VDICategoryLegacy.GetByKey(id, connection);
        }
        /// <summary>
        /// Maps fieldName onto a VDICategoryLegacy.Column member using Enum.TryParse, which is
        /// case-sensitive, and throws an ArgumentException with no message when the name matches no
        /// member. A numeric string such as "2" also parses, because TryParse accepts underlying
        /// values.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            VDICategoryLegacy.Column columnEnum;
            if (!Enum.TryParse(fieldName, out columnEnum))
            {
                throw new ArgumentException();
            }
            return new EqualCondition(columnEnum, value);
        }
    }
}
