/*
 * Renders a PhysicalMeasure combined unit as text: non-imperial units use the library's reduced
 * string; imperial ones are built from numerator then denominator terms, each an exponent letter
 * plus the symbol's first character, concatenated without separators.
 */
using System.Linq;
using PhysicalMeasure;

namespace CYSADEX.Common.Utils.Extensions
{
  public static class UnitExtension
  {
    public static string GetPresentation(this PhysicalMeasure.CombinedUnit unit)
    {
      if (unit.SomeSimpleSystem != Physics.Imperial_Units)
      {
        return unit.ReducedUnitString();
      }

      return GetImperialRepresentation(unit);
    }

    private static string GetImperialRepresentation(PhysicalMeasure.CombinedUnit unit)
    {
      return GetImperialRepresentation(unit.Numerators) + GetImperialRepresentation(unit.Denominators);
    }

    private static string GetImperialRepresentation(IPrefixedUnitExponentList units)
    {
      return string.Join("", units.Select(GetImperialRepresentation));
    }

    private static string GetImperialRepresentation(IPrefixedUnitExponent unit)
    {
      return
        $"{GetImperialExponentPart(unit.Exponents.First())}{unit.Unit.Symbol.First()}"; 
    }

    private static string GetImperialExponentPart(sbyte val)
    {
      // Only squares and cubes get a letter, so exponent 2 on symbol "ft" gives "sf", while any
      // other exponent adds nothing.
      switch (val)
      {
        case 2:
          return "s";
        case 3:
          return "c";
        default:
          return "";
      }
    }
  }
}
