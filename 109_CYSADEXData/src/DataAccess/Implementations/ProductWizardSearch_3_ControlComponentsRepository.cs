/*
 * Reads ProductWizardSearch_3_ControlComponentsLegacy rows by forwarding each query, with a
 * connection from CreateConnection, to the model's static loaders. GetCondition turns a field name
 * into a member of the model's Column enum and pairs it with a value as an EqualCondition, ready
 * to pass to Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearch_3_ControlComponentsRepository : Repository<ProductWizardSearch_3_ControlComponentsLegacy>, IProductWizardSearch_3_ControlComponentsRepository
    {
        public override IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy> GetAll()
        {
            return ProductWizardSearch_3_ControlComponentsLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSearch_3_ControlComponentsLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSearch_3_ControlComponentsLegacy GetByKey(int id)
        {
            return ProductWizardSearch_3_ControlComponentsLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            ProductWizardSearch_3_ControlComponentsLegacy.Column field;
            // Matching is case-sensitive. A null or unknown name fails, while a numeric string
            // parses to that enum value.
            if (!Enum.TryParse(fieldName, out field))
            {
                throw new ArgumentException();
            }

            // The condition keeps the enum member and the value as passed; it does not check that
            // the value suits the column.
            return new EqualCondition(field, value);
        }
    }
}
