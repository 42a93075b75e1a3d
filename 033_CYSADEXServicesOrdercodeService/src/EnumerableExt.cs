/*
 * Provides a join that pairs every left item with every right item and keeps pairs matching a
 * predicate.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.OrdercodeService
{
    public static class EnumerableExt
    {
        /// <summary>
        /// Right is enumerated again for each left item; results keep left order, then right order
        /// within it.
        /// </summary>
        public static IEnumerable<T> Join<S1, S2, T>(this IEnumerable<S1> left, IEnumerable<S2> right, Func<S1, S2, bool> joinCondition, Func<S1, S2, T> selector)
            => left.SelectMany(lValue => right, (lValue, rValue) => new { lValue, rValue })
        .Where(t => joinCondition(t.lValue, t.rValue))
        .Select(t => selector(t.lValue, t.rValue));
    }
}
