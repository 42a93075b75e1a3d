/*
 * An error message with a description and two child lists, multilingual texts and validation
 * messages. The constructor starts both lists empty.
 */
using System.Collections.Generic;

namespace DorsaTor.Models
{
    class ParamErrMsg
    {
        public ParamErrMsg()
        {
            ParamErrMsgMls = new List<ParamErrMsgMl>();
            ParamValMsgs = new List<ParamValMsg>();
        }

        public int Pk { get; set; }
        public string Description { get; set; }

        public virtual ICollection<ParamErrMsgMl> ParamErrMsgMls { get; set; }
        public virtual ICollection<ParamValMsg> ParamValMsgs { get; set; }
    }
}
