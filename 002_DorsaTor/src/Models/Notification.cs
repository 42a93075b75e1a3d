/*
 * A message text with its type, location and a language key.
 */
namespace DorsaTor.Models
{
    class Notification
    {
        public int FkLanguage { get; set; }
        public string MessageLocation { get; set; }
        public string MessageType { get; set; }
        public string Message { get; set; }
    }
}
