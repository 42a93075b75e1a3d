/*
 * A named validation message for one language, pointing to its error message through FkErrorMsg.
 */
namespace DorsaTor.Models
{
    class ParamValMsg
    {
        public int Pk { get; set; }
        public string Name { get; set; }
        public int? FkErrorMsg { get; set; }
        public string Language { get; set; }

        public virtual ParamErrMsg FkErrorMsgNavigation { get; set; }
    }
}
