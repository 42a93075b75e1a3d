/*
 * Joins two sequences on any predicate by pairing every left item with every right item, filtering
 * the pairs and projecting each kept pair.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.OrdercodeService
{
    public static class EnumerableExt
    {
        public static IEnumerable<T> Join<S1, S2, T>(
            this IEnumerable<S1> left,
            IEnumerable<S2> right,
            Func<S1, S2, bool> joinCondition,
            Func<S1, S2, T> selector)
        {
            // Deferred: nothing runs until enumerated, and right is enumerated again for each left
            // element.
            return left
                .SelectMany(lValue => right, (lValue, rValue) => new {lValue, rValue})
                .Where(t => joinCondition(t.lValue, t.rValue))
                .Select(t => selector(t.lValue, t.rValue));
        }
    }
}
