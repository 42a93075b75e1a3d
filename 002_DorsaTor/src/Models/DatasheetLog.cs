/*
 * Pairs a user key and a model key with an optional calculation number.
 */
namespace DorsaTor.Models;

internal class DatasheetLog
{
    public int Pk { get; set; }

    public int FkUser { get; set; }

    public int FkModel { get; set; }

    public int? CalcNumber { get; set; }
}
