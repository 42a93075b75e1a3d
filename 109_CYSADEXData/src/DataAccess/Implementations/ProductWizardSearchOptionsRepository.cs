/*
 * Reads ProductWizardSearchOptionsLegacy rows by passing each call, with a connection from
 * CreateConnection, to the model's static loaders. GetCondition builds equality filters by
 * resolving a field name against the model's Column enum, for use with Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearchOptionsRepository : Repository<ProductWizardSearchOptionsLegacy>, IProductWizardSearchOptionsRepository
    {
        public override IEnumerable<ProductWizardSearchOptionsLegacy> GetAll()
        {
            return ProductWizardSearchOptionsLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<ProductWizardSearchOptionsLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSearchOptionsLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSearchOptionsLegacy GetByKey(int id)
        {
            return ProductWizardSearchOptionsLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            ProductWizardSearchOptionsLegacy.Column field;
            // The parse is case-sensitive, so "id" and "ID" are not the same field. A null name
            // also fails, and both cases reach the throw below.
            if (!Enum.TryParse(fieldName, out field))
            {
                // The exception has no message text, so the bad field name is not reported to the
                // caller.
                throw new ArgumentException();
            }

            return new EqualCondition(field, value);
        }
    }
}
