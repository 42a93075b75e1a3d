/*
 * One translation code with its message type and text in five fixed language columns. Adding a
 * language needs a new property.
 */
namespace DorsaTor.Models
{
    class Translation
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
