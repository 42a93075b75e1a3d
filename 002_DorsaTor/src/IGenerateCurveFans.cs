/*
 * The contract for turning calculation criteria into graph points given as strings.
 */
using System.Collections.Generic;

namespace DorsaTor
{
    public interface IGenerateCurveFans
    {
        List<string> getGraphPoints(CriteriaCalculation criteria);
    }
}
