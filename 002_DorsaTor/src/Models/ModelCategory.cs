/*
 * Top-level product category; get loads all categories as a list from an encrypted JSON file, and
 * each category owns the ModelRange entries in ModelRanges.
 */
using System.Collections.Generic;
using Newtonsoft.Json;
using System.IO;
using DorsaTor;

namespace DorsaTor.Models;

internal class ModelCategory
{
    public int Pk { get; set; }

    public string? Description { get; set; }

    public string? TranslationCode { get; set; }

    public string? DescriptionCode { get; set; }

    public string? Image { get; set; }

    public bool? IsNew { get; set; }

    /// <summary>
    /// Reads the file, decrypts it with the passphrase the other loaders use, and deserializes it;
    /// the result is null if the decrypted JSON is the literal null.
    /// </summary>
    public List<ModelCategory> get(string _path)
    {
        string texto = File.ReadAllText(@_path + "ui.ModelCategories.txt");
        texto = StringCipher.Decrypt(texto, "DATA_FILE_PASSPHRASE");
        return JsonConvert.DeserializeObject<List<ModelCategory>>(texto);
    }

    public virtual ICollection<ModelRange> ModelRanges { get; set; } = new List<ModelRange>();
}
