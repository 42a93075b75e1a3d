/*
 * Finds one Filter_HEPALegacy row: both GetFilterData overloads fetch the rows for a variante
 * through the model's GetList, then take the first whose Nenngroesse_VDW contains the requested
 * size text and whose Gehausehoehe matches; the first overload also requires Durchmesser to equal
 * diameter. GetAll and Where forward straight to GetList.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_HEPARepository : Repository<Filter_HEPALegacy>, IFilter_HEPARepository
    {
        public Filter_HEPALegacy GetFilterData(string variante, string size, int diameter, int caseHeight)
        {
            // Contains is an ordinal, case-sensitive substring test, so size "AB" matches a
            // Nenngroesse_VDW of "XABY". Null is returned when no row passes all three tests.
            return Filter_HEPALegacy.GetList(variante, CreateConnection()).FirstOrDefault(f =>f.Nenngroesse_VDW.Contains(size)
                                                                    && f.Durchmesser.Value == diameter
                                                                    && f.Gehausehoehe == caseHeight);
        }

        public Filter_HEPALegacy GetFilterData(string variante, string size, int caseHeight)
        {
            // Only the first three characters of size are compared, so "12345" matches any
            // Nenngroesse_VDW containing "123"; size must have at least three characters or
            // Substring throws.
            return Filter_HEPALegacy.GetList(variante, CreateConnection()).FirstOrDefault(f => f.Nenngroesse_VDW.Contains(size.Substring(0, 3))
                                                                            && f.Gehausehoehe == caseHeight);
        }

        public override IEnumerable<Filter_HEPALegacy> GetAll()
        {
            return Filter_HEPALegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Filter_HEPALegacy> Where(IWhereCondition whereCondition)
        {
            return Filter_HEPALegacy.GetList(whereCondition, CreateConnection());
        }
    }
}
