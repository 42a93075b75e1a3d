/*
 * Finds Filter_HEPA_TFPLegacy rows by building an AndCondition of equality tests that the model's
 * GetList receives with a connection from CreateConnection, instead of filtering loaded rows with
 * LINQ. The two GetFilterData overloads differ only in whether Durchmesser is part of the
 * condition, and both keep the first row returned. GetAll and Where forward unchanged to GetList.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_HEPA_TFPRepository : Repository<Filter_HEPA_TFPLegacy>, IFilter_HEPA_TFPRepository
    {
        public Filter_HEPA_TFPLegacy GetFilterData(string variante, string size, int diameter, int caseHeight)
        {
            // All four EqualConditions must hold. FirstOrDefault gives null when GetList returns
            // no row and the first row in GetList's order when several match, so duplicates are
            // resolved by that order. Unlike Filter_HEPARepository, size is compared whole against
            // Nenngroesse, not as a substring.
            return Filter_HEPA_TFPLegacy.GetList(new AndCondition(new EqualCondition(Filter_HEPA_TFPLegacy.Column.Variante, variante),
                                                                new EqualCondition(Filter_HEPA_TFPLegacy.Column.Nenngroesse, size),
                                                                new EqualCondition(Filter_HEPA_TFPLegacy.Column.Durchmesser, diameter),
                                                                new EqualCondition(Filter_HEPA_TFPLegacy.Column.Gehausehoehe, caseHeight)),
                                                                CreateConnection()).FirstOrDefault();
        }

        public Filter_HEPA_TFPLegacy GetFilterData(string variante, string size, int caseHeight)
        {
            // Same as the four-argument overload minus the Durchmesser test, so rows of any
            // diameter with the given variante, Nenngroesse and Gehausehoehe qualify.
            return Filter_HEPA_TFPLegacy.GetList(new AndCondition(new EqualCondition(Filter_HEPA_TFPLegacy.Column.Variante, variante),
                                                                new EqualCondition(Filter_HEPA_TFPLegacy.Column.Nenngroesse, size),
                                                                new EqualCondition(Filter_HEPA_TFPLegacy.Column.Gehausehoehe, caseHeight)),
                                                                CreateConnection()).FirstOrDefault();
        }

        public override IEnumerable<Filter_HEPA_TFPLegacy> GetAll()
        {
            return Filter_HEPA_TFPLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Filter_HEPA_TFPLegacy> Where(IWhereCondition whereCondition)
        {
            return Filter_HEPA_TFPLegacy.GetList(whereCondition, CreateConnection());
        }
    }
}
