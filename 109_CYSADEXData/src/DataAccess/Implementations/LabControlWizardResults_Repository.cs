/*
 * Reads LabControlWizardResultsLegacy rows through the model's static GetList. It also turns a
 * field name given as text, plus a value, into an equality condition, so callers can filter by
 * column without referencing the Column enum.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class LabControlWizardResults_Repository : Repository<LabControlWizardResultsLegacy>, ILabControlWizardResults_Repository
    {
        /// <summary>
        /// The name must match a member of LabControlWizardResultsLegacy.Column exactly, including
        /// case, because this TryParse overload is case-sensitive. Any other name throws an
        /// ArgumentException that carries no message.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            if (!Enum.TryParse(fieldName, out LabControlWizardResultsLegacy.Column field))
            {
                throw new ArgumentException();
            }
            return new EqualCondition(field, value);
        }

        public override IEnumerable<LabControlWizardResultsLegacy> GetAll()
        {
            return CYSADEX.Data.Models.LabControlWizardResultsLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<LabControlWizardResultsLegacy> Where(IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.LabControlWizardResultsLegacy.GetList(whereCondition, conn);
        }
    }
}
