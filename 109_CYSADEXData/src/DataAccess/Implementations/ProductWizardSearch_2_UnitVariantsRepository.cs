/*
 * Reads ProductWizardSearch_2_UnitVariantsLegacy rows through the model's static loaders, giving
 * each call a connection from CreateConnection. GetCondition accepts a column name and a value,
 * checks the name against the model's Column enum, and returns an EqualCondition for use with
 * Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearch_2_UnitVariantsRepository : Repository<ProductWizardSearch_2_UnitVariantsLegacy>, IProductWizardSearch_2_UnitVariantsRepository
    {
        public override IEnumerable<ProductWizardSearch_2_UnitVariantsLegacy> GetAll()
        {
            return ProductWizardSearch_2_UnitVariantsLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<ProductWizardSearch_2_UnitVariantsLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSearch_2_UnitVariantsLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSearch_2_UnitVariantsLegacy GetByKey(int id)
        {
            return ProductWizardSearch_2_UnitVariantsLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            ProductWizardSearch_2_UnitVariantsLegacy.Column field;
            // The parse is case-sensitive, and a null name fails. A numeric string such as "4"
            // parses as that enum value.
            if (!Enum.TryParse(fieldName, out field))
            {
                // The ArgumentException is thrown bare, with no message naming the field that
                // failed.
                throw new ArgumentException();
            }

            return new EqualCondition(field, value);
        }
    }
}
