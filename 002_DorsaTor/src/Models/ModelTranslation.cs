/*
 * A translated text: a code, its translation and a language id.
 */
namespace DorsaTor.Models
{
    class ModelTranslation
    {
        public int Pk { get; set; }

        public string Code { get; set; }

        public string Translate { get; set; }

        public int LanguageId { get; set; }
    }
}
