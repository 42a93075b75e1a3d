/*
 * Reads ProductWizardSearchOCstructureLegacy rows through the model's static loaders, each call
 * with a new connection from CreateConnection. GetCondition turns a column name and a value into
 * an EqualCondition, which can then be passed to Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearchOCstructureRepository : Repository<ProductWizardSearchOCstructureLegacy>, IProductWizardSearchOCstructureRepository
    {
        public override IEnumerable<ProductWizardSearchOCstructureLegacy> GetAll()
        {
            return ProductWizardSearchOCstructureLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<ProductWizardSearchOCstructureLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSearchOCstructureLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSearchOCstructureLegacy GetByKey(int id)
        {
            return ProductWizardSearchOCstructureLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            ProductWizardSearchOCstructureLegacy.Column field;
            // The name must match a Column member exactly, including case. Null or unknown names
            // fail, while digits such as "1" parse as the numeric enum value.
            if (!Enum.TryParse(fieldName, out field))
            {
                throw new ArgumentException();
            }

            // The condition holds the parsed enum member, not the original string, and the value
            // exactly as given.
            return new EqualCondition(field, value);
        }
    }
}
