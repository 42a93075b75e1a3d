/*
 * A parameter definition with its names, Ui and Ptr classes, order, visibility strings, required
 * flag, min, max, default option and keys to a type, unit and tag. The constructor seeds its three
 * child collections with empty lists so they can be used at once. FkTagsNavigation is not set
 * there and stays null until assigned.
 */
using System.Collections.Generic;

namespace DorsaTor.Models
{
    class Param
    {
        public Param()
        {
            ParamMls = new List<ParamMl>();
            ParamObjs = new List<ParamObj>();
            ParamValidations = new List<ParamValidation>();
        }

        public int Pk { get; set; }
        public string Parameter { get; set; }
        public string Name { get; set; }
        public string Application { get; set; }
        public string ClassesUi { get; set; }
        public string ClassesPtr { get; set; }
        public int? Order { get; set; }
        public string VisibleUi { get; set; }
        public string VisiblePrt { get; set; }
        public bool? Required { get; set; }
        public int? Max { get; set; }
        public int? Min { get; set; }
        public int? DefaultOption { get; set; }
        public int? FkType { get; set; }
        public int? FkUnit { get; set; }
        public int? FkTags { get; set; }


        public virtual Tag FkTagsNavigation { get; set; }
        public virtual ICollection<ParamMl> ParamMls { get; set; }
        public virtual ICollection<ParamObj> ParamObjs { get; set; }
        public virtual ICollection<ParamValidation> ParamValidations { get; set; }
    }
}
