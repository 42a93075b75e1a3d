/*
 * Comparison tab bound to a database table name; its ComparisonTabFields list the fields grouped
 * under it, and each field maps to a database field name.
 */
using System.Collections.Generic;

namespace DorsaTor.Models;

internal class ComparisonTab
{
    public int Pk { get; set; }

    public string? Slug { get; set; }

    public string? Name { get; set; }

    public string? DatabaseTableName { get; set; }

    public virtual ICollection<ComparisonTabField> ComparisonTabFields { get; set; } = new List<ComparisonTabField>();
}
