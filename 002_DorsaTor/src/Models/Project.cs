/*
 * A project with its creation date, required user and project type keys, and free-text details
 * such as position number, project name, construction, address, purchaser, projectant and
 * business.
 */
using System;

namespace DorsaTor.Models
{
    class Project
    {
        public int Pk { get; set; }
        public string Name { get; set; }
        public DateTime CreatedDate { get; set; }
        public int FkProjectType { get; set; }
        public int FkUser { get; set; }
        public string PositionNumber { get; set; }
        public string ProjectName { get; set; }
        public string Construction { get; set; }
        public string Address { get; set; }
        public string Purchaser { get; set; }
        public string Projectant { get; set; }
        public string Business { get; set; }
    }
}
