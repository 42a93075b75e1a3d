/*
 * Join row placing one Models entry in one Comparison; null! declares both navigations non-null
 * even though they stay unset until something fills them.
 */
using System;

namespace DorsaTor.Models;

internal class ComparisonModel
{
    public int Pk { get; set; }

    public int FkModel { get; set; }

    public int FkComparison { get; set; }

    public virtual Comparison FkComparisonNavigation { get; set; } = null!;

    public virtual Models FkModelNavigation { get; set; } = null!;
}
