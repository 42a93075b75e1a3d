/*
 * Holds accessory definitions under one id and title. The lock flag defaults to true. The
 * constructor never sets Accessories, so it stays null until a caller assigns a list.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.Business.Product.Accessories
{
    public class AccessoryGroupDefinition
    {
        internal AccessoryGroupDefinition(Guid id, string title, bool lockWhenSubposition = true)
        {
            Id = id;
            Title = title;
            LockWhenSubposition = lockWhenSubposition;
        }

        public Guid Id { get; }

        public string Title { get; }

        public List<AccessoryDefinition> Accessories { get; set; }

        /// <summary>
        /// defines the behaviour of this accessory group
        /// </summary>
        public bool LockWhenSubposition { get; set; }
    }
}
