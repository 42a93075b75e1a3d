/*
 * Compares technical properties by Id alone, so two instances with equal Guids count as equal
 * whatever their other fields hold. A null equals only another null.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts
{
    public class TechnicalPropertyIdComparer : IEqualityComparer<TechnicalProperty>
    {
        public bool Equals(TechnicalProperty x, TechnicalProperty y)
        {
            if (ReferenceEquals(x, y))
                return true;

            if (x == null || y == null)
                return false;

            return x.Id == y.Id;
        }

        public int GetHashCode(TechnicalProperty property)
        {
            if (property == null)
                return 0;

            // Null and an empty Id both hash to 0; otherwise the Guid's own hash is used, so any
            // pair that Equals accepts always shares a hash.
            return property.Id == Guid.Empty ? 0 : property.Id.GetHashCode();
        }
    }
}
