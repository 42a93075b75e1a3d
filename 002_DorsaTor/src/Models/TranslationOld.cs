/*
 * Has the same columns as Translation but is a separate class, so rows of the two types cannot be
 * assigned to each other directly.
 */
namespace DorsaTor.Models
{
    class TranslationOld
    {
        public int Pk { get; set; }
        public string TranslationCode { get; set; }
        public string MessageType { get; set; }
        public string English { get; set; }
        public string Italian { get; set; }
        public string French { get; set; }
        public string German { get; set; }
        public string Chinese { get; set; }
    }
}
