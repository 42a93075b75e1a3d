/*
 * Named comparison tied to a user and a project type; ComparisonModels lists the model rows joined
 * to it and starts empty for new instances.
 */
using System;
using System.Collections.Generic;

namespace DorsaTor.Models;

internal class Comparison
{
    public int Pk { get; set; }

    public string? Name { get; set; }

    public DateTime CreatedDate { get; set; }

    public int FkProjectType { get; set; }

    public int FkUser { get; set; }

    public virtual ICollection<ComparisonModel> ComparisonModels { get; set; } = new List<ComparisonModel>();
}
