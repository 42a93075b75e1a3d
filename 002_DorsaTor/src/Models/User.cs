/*
 * A user account record holding identity and contact details, company data, account state flags
 * and times, preferred metric system and language, and a calculation counter. Most flags and dates
 * are nullable, so code must treat null as distinct from false or a set date. The constructor
 * starts GroupUsers as an empty list so group memberships can be added at once.
 */
using System;
using System.Collections.Generic;

namespace DorsaTor.Models
{
    class User
    {
        public User()
        {
            GroupUsers = new List<GroupUser>();
        }

        public int Pk { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public string Email { get; set; }
        public string Country { get; set; }
        public string City { get; set; }
        public string Company { get; set; }
        public string Address { get; set; }
        public string WebSite { get; set; }
        public string Telephone { get; set; }
        public int? FkFactor { get; set; }
        public int? AccountDuration { get; set; }
        public DateTime? DataRegistration { get; set; }
        public bool? Active { get; set; }
        public string ChangePasswordUuid { get; set; }
        public int? FkIndustry { get; set; }
        public int? FkPosition { get; set; }
        public bool? TermsAndConditions { get; set; }
        public DateTime? LoginTime { get; set; }
        public string CreatedBy { get; set; }
        public string ModifiedBy { get; set; }
        public DateTime? ModifiedTime { get; set; }
        public bool? Deactivated { get; set; }
        public int? FkBrand { get; set; }
        public string MetricSystem { get; set; }
        public string Language { get; set; }
        /// <summary>
        /// Because this is nullable, incrementing a null value stays null in C#: null + 1 is null,
        /// not 1.
        /// </summary>
        public int? CalculationCounter { get; set; }

        public virtual ICollection<GroupUser> GroupUsers { get; set; }
    }
}
