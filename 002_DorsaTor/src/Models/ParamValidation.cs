/*
 * Integer min and max limits for a parameter within one Msystem, with a key to its validation
 * message.
 */
namespace DorsaTor.Models
{
    class ParamValidation
    {
        public int Pk { get; set; }
        public int? FkParam { get; set; }
        public int? FkParamValMsg { get; set; }
        public int? Maxvalue { get; set; }
        public int? Minvalue { get; set; }
        public string Msystem { get; set; }

        public virtual Param FkParamNavigation { get; set; }
    }
}
