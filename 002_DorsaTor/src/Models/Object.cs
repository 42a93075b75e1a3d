/*
 * Holds an object record with its name, order, optional action and parent ids, description, Ui and
 * Prt class strings, disabled flag, parameters and link, plus four child collections. The
 * constructor fills every collection with an empty list. Code can therefore add to or enumerate
 * Classes, ObjectsActions, ObjectsFeats and ParamObjs on a new instance without null checks,
 * though a later setter may still assign null.
 */
using System;
using System.Collections.Generic;

namespace DorsaTor.Models
{
    /// <summary>
    /// Inside DorsaTor.Models this name hides System.Object. Here "Object" means this class,
    /// not the base type of all types.
    /// </summary>
    class Object
    {
        public Object()
        {
            Classes = new List<Class>();
            ObjectsActions = new List<ObjectsAction>();
            ObjectsFeats = new List<ObjectsFeat>();
            ParamObjs = new List<ParamObj>();
        }

        public int Pk { get; set; }
        public string ObjName { get; set; }
        public short? ObjOrder { get; set; }
        public int? ActionId { get; set; }
        public int? ObjParentId { get; set; }
        public string ObjDescr { get; set; }
        public string ClassesUi { get; set; }
        public string ClassesPrt { get; set; }
        public bool? IsDisabled { get; set; }
        public string ObjectParameters { get; set; }
        public string Link { get; set; }

        public virtual ICollection<Class> Classes { get; set; }
        public virtual ICollection<ObjectsAction> ObjectsActions { get; set; }
        public virtual ICollection<ObjectsFeat> ObjectsFeats { get; set; }
        public virtual ICollection<ParamObj> ParamObjs { get; set; }
    }
}
