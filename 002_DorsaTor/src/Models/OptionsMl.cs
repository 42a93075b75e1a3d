/*
 * Holds the per-language translation of an option code.
 */
namespace DorsaTor.Models
{
    class OptionsMl
    {
        public int Pk { get; set; }
        public string Code { get; set; }
        public string Translate { get; set; }
        public int LanguageId { get; set; }
    }
}
