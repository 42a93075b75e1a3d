using System.Collections;
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts.MyFentario
{
    /// <summary>
    /// Node of the cart tree; directories nest to any depth. NumberOfDistinctItems is stored, not
    /// computed from Items.
    /// </summary>
    public class CartDirectory
    {
        public string Name { get; set; }

        public IEnumerable<CartDirectory> Directories { get; set; }

        public IEnumerable<CartItem> Items { get; set; }

        /// <summary>
        /// Gets or sets the number of distinct items.
        /// </summary>
        public int NumberOfDistinctItems { get; set; }
    }
}
