/*
 * Registers the fire-damper helper on construction, so the serie lookups in the conversion logic
 * can use it.
 */
using System;

using CYSADEX.Core.Services;
using CYSADEX.Productgroup.FireDampersEU.Data;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{   
    public partial class FireDampersToGenericConverter : LegacyToGenericConverterBase
    {
        public FireDampersToGenericConverter() => ConverterHelpers.Add(new FireDampersConverterHelper());
    }
}
