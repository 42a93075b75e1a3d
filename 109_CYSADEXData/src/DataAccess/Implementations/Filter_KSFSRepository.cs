/*
 * Reads Filter_KSFSLegacy rows through the model's GetList with a connection from
 * CreateConnection; GetFilterData loads all rows via GetAll and searches them in memory, while
 * Where instead hands an IWhereCondition to GetList.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Filter_KSFSRepository : Repository<Filter_KSFSLegacy>, IFilter_KSFSRepository
    {
        public Filter_KSFSLegacy GetFilterData(string variante, int breite, int hoehe, int tiefe)
        {
            // ToList materialises every row before FirstOrDefault scans them; a row must match
            // variante, breite, hoehe and tiefe, and null is returned when none does. With
            // duplicates the first in GetList's order wins.
            return GetAll().ToList().FirstOrDefault(f =>f.Variante == variante
                                                                && f.Breite == breite
                                                                && f.Hoehe == hoehe
                                                                && f.Tiefe == tiefe);
        }

        public override IEnumerable<Filter_KSFSLegacy> GetAll()
        {
            return Filter_KSFSLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Filter_KSFSLegacy> Where(IWhereCondition whereCondition)
        {
            return Filter_KSFSLegacy.GetList(whereCondition, CreateConnection());
        }
    }
}
