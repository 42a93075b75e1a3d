/*
 * Reads Filter_KSFLegacy rows from the model's GetList with a connection from CreateConnection;
 * GetFilterData builds an AndCondition of equality tests and keeps the first row returned, while
 * GetAll and Where forward unchanged.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_KSFRepository : Repository<Filter_KSFLegacy>, IFilter_KSFRepository
    {
        public Filter_KSFLegacy GetFilterData(int breite, int hoehe, int tiefe)
        {
            // The condition requires breite and hoehe to match together; FirstOrDefault yields
            // null when nothing matches and otherwise the first row in GetList's order.
            return Filter_KSFLegacy.GetList(new AndCondition(new EqualCondition(Filter_KSFLegacy.Column.Breite, breite),
                                                                new EqualCondition(Filter_KSFLegacy.Column.Hoehe, hoehe)),
                                                                CreateConnection()).FirstOrDefault();
        }

        public override IEnumerable<Filter_KSFLegacy> GetAll()
        {
            return Filter_KSFLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Filter_KSFLegacy> Where(IWhereCondition whereCondition)
        {
            return Filter_KSFLegacy.GetList(whereCondition, CreateConnection());
        }
    }
}
