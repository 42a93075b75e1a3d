/*
 * Carries only a LanguageIso2L code and has no serialization attributes.
 */
namespace CYSADEX.Services.DataContracts
{
    public class SupportedLanguagesRequest
    {
        public string LanguageIso2L { get; set; }
    }
}
