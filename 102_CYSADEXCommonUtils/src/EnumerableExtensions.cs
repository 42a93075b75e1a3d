/*
 * Combines three or four sequences with LINQ's Union, both as extension methods and as plain
 * static calls; the results are deferred and keep each distinct element once, in first-seen order,
 * under the default equality comparer.
 */
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Common.Utils
{
    public static class EnumerableExtensions
    {
        public static IEnumerable<T> Union<T>(this IEnumerable<T> first, IEnumerable<T> second, IEnumerable<T> third)
        {
            return first.Union(second).Union(third);
        }

        public static IEnumerable<T> Union<T>(this IEnumerable<T> first, IEnumerable<T> second, IEnumerable<T> third, IEnumerable<T> fourth)
        {
            // Reuses the three-sequence overload above, then adds the fourth.
            return first.Union(second, third).Union(fourth);
        }
        
        public static IEnumerable<T> UnionS<T>(IEnumerable<T> first, IEnumerable<T> second, IEnumerable<T> third)
        {
            return first.Union(second).Union(third);
        }

        public static IEnumerable<T> UnionS<T>(IEnumerable<T> first, IEnumerable<T> second, IEnumerable<T> third, IEnumerable<T> fourth)
        {
            return first.Union(second, third).Union(fourth);
        }
    }
}
