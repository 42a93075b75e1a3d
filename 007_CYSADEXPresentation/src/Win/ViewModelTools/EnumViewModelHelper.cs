using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Presentation.Product.ViewModels;

namespace CYSADEX.Presentation.Win.ViewModelTools
{
    public class EnumViewModelHelper
    {
        /// <summary>
        /// Flags enums list every integer from 0 to the bitwise OR of all defined values, so combined
        /// values get an entry too; e.g. values 1, 2 and 4 give ids 0 to 7.
        /// </summary>
        public static IList<EnumItemViewModel> ToList(Type source)
        {
            if (!source.IsEnum)
            {
                throw new ArgumentException();
            }
            
            bool isEnumFlag = source.GetCustomAttributes(typeof(FlagsAttribute), false).Count() > 0;
            var returnList = new List<EnumItemViewModel>();
            if (isEnumFlag)
            {
                // Casting to int means the enum must have an int underlying type; other underlying
                // types make the cast throw.
                int max = new List<int>(Enum.GetValues(source).Cast<int>()).Aggregate(0, (acc, v) => acc | v);
                foreach (var id in Enumerable.Range(0, max + 1))
                {
                    returnList.Add(new EnumItemViewModel(id, Enum.Parse(source, id.ToString()).ToString()));
                }

            }
            else
            {
                foreach (Enum value in Enum.GetValues(source))
                {
                    // For plain enums, one entry per declared value, in the order Enum.GetValues
                    // returns them.
                    returnList.Add(new EnumItemViewModel((int)(object)value, Enum.GetName(source, value)));
                }
            }


            return returnList;

        }
    }
}
