/*
 * Pairs an optional code with its optional Legend1 text.
 */
namespace DorsaTor.Models;

internal class Legend
{
    public int Pk { get; set; }

    public string? Code { get; set; }

    public string? Legend1 { get; set; }
}
