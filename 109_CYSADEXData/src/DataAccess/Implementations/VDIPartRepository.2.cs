/*
 * Reads VDIPartLegacy rows through the model's static GetList and GetByKey, each given a
 * connection from the inherited CreateConnection. GetCondition builds the equality conditions that
 * Where takes, from a column name given as text.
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
    public class VDIPartRepository : Repository<VDIPartLegacy>, IVDIPartRepository
    {
        public override IEnumerable<VDIPartLegacy> GetAll()
        {
            return VDIPartLegacy.GetList(CreateConnection());
        }
        public override IEnumerable<VDIPartLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return VDIPartLegacy.GetList(whereCondition, connection);
        }
        public virtual VDIPartLegacy GetByKey(int id)
        {
            DbConnection connection = CreateConnection();
            return VDIPartLegacy.GetByKey(id, connection);
        }
        /// <summary>
        /// Resolves fieldName against VDIPartLegacy.Column with case-sensitive Enum.TryParse. For
        /// example, a name that differs only in case fails and throws ArgumentException, while a
        /// digit string parses to that underlying value even if no member has it.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            VDIPartLegacy.Column columnEnum;
            if (!Enum.TryParse(fieldName, out columnEnum))
            {
                throw new ArgumentException();
            }
            return new EqualCondition(columnEnum, value);
        }
    }
}
