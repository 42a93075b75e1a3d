/*
 * Reads lab control wizard result rows through LabControlWizardResultsLegacy. It also turns a
 * field name and value into an equality condition, which callers can pass to Where.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using System;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess LabControlWizardResults_Repository</summary>
    public class LabControlWizardResults_Repository : Repository<LabControlWizardResultsLegacy>, ILabControlWizardResults_Repository
    {
        /// <summary>
        /// Parses fieldName into a Column member, case-sensitively, and builds an equality test
        /// against value. An unknown name throws ArgumentException with no message. Enum.TryParse
        /// also accepts a numeric string such as "3", even when no member has that value.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            LabControlWizardResultsLegacy.Column column;
            if (!Enum.TryParse(fieldName, out column))
                throw new ArgumentException();
            return new EqualCondition(column, value);
        }
        public override System.Collections.Generic.IEnumerable<LabControlWizardResultsLegacy> GetAll()
        {
                return LabControlWizardResultsLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// The condition is passed unchanged to GetList.
		/// </summary>
		public override IEnumerable<LabControlWizardResultsLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return LabControlWizardResultsLegacy.GetList(whereCondition, connection);
        }
    }
}
