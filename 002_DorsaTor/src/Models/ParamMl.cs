/*
 * A language-specific description of a parameter, with a key and a navigation to that parameter.
 */
namespace DorsaTor.Models
{
    class ParamMl
    {
       public int Pk { get; set; }
        public int? FkParam { get; set; }
        public string Language { get; set; }
        public string Description { get; set; }

        public virtual Param FkParamNavigation { get; set; }
    }
}
