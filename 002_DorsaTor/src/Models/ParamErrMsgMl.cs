/*
 * The language text of an error message, keyed by FkErrMsg, with a navigation back to that
 * message.
 */
namespace DorsaTor.Models
{
    class ParamErrMsgMl
    { 
        public int Pk { get; set; }
        public int? FkErrMsg { get; set; }
        public string Description { get; set; }
        public string DescrMl { get; set; }

        public virtual ParamErrMsg FkErrMsgNavigation { get; set; }
    }
}
