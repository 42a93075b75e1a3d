/*
 * Per-user price and comparison flags with a decimal factor, keyed by FkUser.
 */
using System;

namespace DorsaTor.Models
{
    class UserPermission
    {
        public int Pk { get; set; }
        public int FkUser { get; set; }
        public bool Price { get; set; }
        public decimal Factor { get; set; }
        public bool Comparison { get; set; }
    }
}
