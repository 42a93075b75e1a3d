/*
 * Reads Filter_KSFSSPLegacy rows through the model's GetList with a connection from
 * CreateConnection; GetFilterData pulls every row via GetAll and picks one in memory, whereas
 * Where passes an IWhereCondition on to GetList.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_KSFSSPRepository : Repository<Filter_KSFSSPLegacy>, IFilter_KSFSSPRepository
    {
        public Filter_KSFSSPLegacy GetFilterData(string variante, int breite, int hoehe, int tiefe)
        {
            // All rows are loaded into a list, then the first whose variante, breite, hoehe and
            // tiefe all equal the arguments is returned; null when there is no such row, GetList's
            // order deciding among duplicates.
            return GetAll().ToList().FirstOrDefault(f =>f.Variante == variante
                                                                && f.Breite == breite
                                                                && f.Hoehe == hoehe
                                                                && f.Tiefe == tiefe);
        }

        public override IEnumerable<Filter_KSFSSPLegacy> GetAll()
        {
            return Filter_KSFSSPLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Filter_KSFSSPLegacy> Where(IWhereCondition whereCondition)
        {
            return Filter_KSFSSPLegacy.GetList(whereCondition, CreateConnection());
        }
    }
}
