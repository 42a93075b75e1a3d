/*
 * One field of a comparison tab, with its name, unit, Short label, ClassUi and database field
 * name; FkComparisonTabs must equal the Pk of the owning tab.
 */
namespace DorsaTor.Models;

internal class ComparisonTabField
{
    public int Pk { get; set; }

    public string? Name { get; set; }

    public string? Unit { get; set; }

    public string? Short { get; set; }

    public string? ClassUi { get; set; }

    public int FkComparisonTabs { get; set; }

    public string? DatabaseFieldName { get; set; }

    public virtual ComparisonTab FkComparisonTabsNavigation { get; set; } = null!;
}
