/*
 * Maps a required database table name to a required sheet name.
 */
namespace DorsaTor.Models;

internal class ImportTableSheet
{
    public int Pk { get; set; }

    public string TableName { get; set; } = null!;

    public string SheetName { get; set; } = null!;
}
