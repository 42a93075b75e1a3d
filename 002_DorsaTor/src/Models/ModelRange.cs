/*
 * Product range within a category that FK_ModelCategories names; get loads every range from an
 * encrypted JSON file, and each range owns the entries in ModelSeries.
 */
using System.Collections.Generic;
using Newtonsoft.Json;
using System.IO;
using DorsaTor;

namespace DorsaTor.Models;

internal class ModelRange
{
    public int Pk { get; set; }

    public string? Description { get; set; }

    public string? TranslationCode { get; set; }

    public bool? State { get; set; }

    public string? Image { get; set; }

    public int FK_ModelCategories { get; set; }

    /// <summary>
    /// Decrypts and parses ui.ModelRange.txt from under _path; because _path is joined by plain
    /// concatenation, it needs a trailing separator, and a missing file throws.
    /// </summary>
    public List<ModelRange> get(string _path)
    {
        string texto = File.ReadAllText(@_path + "ui.ModelRange.txt");
        texto = StringCipher.Decrypt(texto, "DATA_FILE_PASSPHRASE");
        return JsonConvert.DeserializeObject<List<ModelRange>>(texto);
    }

    public virtual ICollection<ModelSeries> ModelSeries { get; set; } = new List<ModelSeries>();

    public virtual ModelCategory FkModelCategoriesNavigation { get; set; } = null!;
}
