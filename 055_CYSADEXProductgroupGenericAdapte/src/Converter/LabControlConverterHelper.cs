/*
 * Maps lab control order-code strings onto series names using prefix and substring tests.
 * TryGetSerieNameBySerie yields a target name ending in "-2014", or an empty string when nothing
 * matches. TryGetOrigSerieBySerie yields a prefixed original name, or one of the marker strings
 * "CHECK_FOR_ALIEN", "REMOVE_POSITION" or "TAKE_ORIGINAL". Both methods use IsVariController to
 * tell plain codes apart from ELAB and Easy codes. For LVC codes, the target name depends on the
 * country code read through the service locator, so ISettingsService must be registered before
 * those codes are mapped.
 */
using CommonServiceLocator;
using System;
using System.Linq;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
  /// <summary>
  /// ConverterHelper handling LabControl specific items of product information
  /// </summary>
  internal class LabControlConverterHelper : IConverterHelper
  {
    /// <summary>
    /// Sole internal constructor limiting external access to this class by code.
    /// </summary>
    internal LabControlConverterHelper()
    {
    }

    #region IConverterHelper Members

    /// <summary>
    /// Try to locate a target serie name in case it differs in naming from original serie
    /// </summary>
    /// <param name="orderCode">Order code we need to check serie for to determine if it is obsolete.</param>
    /// <param name="targetSerie">The name of corresponding serie in EAS.</param>
    /// <returns><c>true</c> if a serie name was determined. Otherwise value is <c>false</c>.</returns>
    public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
    {
      // Any path that assigns nothing leaves this empty, so the method returns false. That happens
      // for an unknown prefix, or for a known prefix with no matching inner case, such as "VMLK-1"
      // without ELAB. A null orderCode throws at the first StartsWith.
      targetSerie = string.Empty;

      // Codes starting with "AKK" and "AK-Ex" also start with "AK", so the nested tests refine the
      // match. "AKK-1" gives AKK-2014, "AK-Ex-1" gives AK-Ex-2014, and "AK-1" gives AK-2014. An AK
      // code containing ELAB fails this test and matches no later prefix, so it returns false.
      if (orderCode.StartsWith("AK") && IsVariController(orderCode))
      {
        if (orderCode.StartsWith("AKK") && IsVariController(orderCode))
        {
          targetSerie = "AKK-2014";
        }
        else if (orderCode.StartsWith("AK-Ex") && IsVariController(orderCode))
        {
          targetSerie = "AK-Ex-2014";
        }
        else
        {
          targetSerie = "AK-2014";
        }
      }
      else if ((orderCode.StartsWith("EN") && IsVariController(orderCode)))
      {
        if (orderCode.StartsWith("EN-Ex") && IsVariController(orderCode))
        {
          targetSerie = "EN-Ex-2014";
        }
        else
        {
          targetSerie = "EN-2014";
        }
      }
      else if (orderCode.StartsWith("FMS"))
      {
        targetSerie = "FMS-Lab-2014";
      }
      else if (orderCode.StartsWith("LVC") && IsVariController(orderCode))
      {
        // Passes the literal "LVC", not the order code, so the result depends only on the current
        // country: "LVC-Vari-2014" for "NO", otherwise "TVE-Vari-2014".
        targetSerie = GetSerieDueToMarketArea("LVC");
      }
      else if (orderCode.StartsWith("RN") && IsVariController(orderCode))
      {
        if (orderCode.StartsWith("RN-Ex") && IsVariController(orderCode))
        {
          targetSerie = "RN-Ex-2014";
        }
        else
        {
          targetSerie = "RN-2014";
        }
      }
      else if (orderCode.StartsWith("TA-Silenzio"))
      {
        // The Vari case is tested before ELAB. A code that contains "Easy" but not "ELAB" matches
        // neither case and returns false.
        if (IsVariController(orderCode))
        {
          targetSerie = "TA-Silenzio-2014";
        }
        else if (orderCode.Contains("ELAB"))
        {
          targetSerie = "TA-Silenzio-Lab-2014";
        }
      }
      else if (orderCode.StartsWith("TAM"))
      {
        targetSerie = "TAM-Lab-2014";
      }
      else if (orderCode.StartsWith("TVA"))
      {
        // Codes containing "/Easy" fold into the Vari series. For "TVA-1/Easy", IsVariController
        // is false but the "/Easy" test is true, so the result is TVA-Vari-2014.
        if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
        {
          targetSerie = "TVA-Vari-2014";
        }
        else if (orderCode.Contains("ELAB"))
        {
          targetSerie = "TVA-Lab-2014";
        }
      }
      else if (orderCode.StartsWith("TVJ"))
      {
        if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
        {
          targetSerie = "TVJ-Vari-2014";
        }
        else if (orderCode.Contains("ELAB"))
        {
          targetSerie = "TVJ-Lab-2014";
        }
      }
      else if (orderCode.StartsWith("TVLK"))
      {
        if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
        {
          targetSerie = "TVLK-Vari-2014";
        }
        else if (orderCode.Contains("ELAB"))
        {
          targetSerie = "TVLK-Lab-2014";
        }
      }
      else if (orderCode.StartsWith("TVR"))
      {
        // The outer test also admits "/Easy" codes, but the inner TVR-Ex and TVRK tests require
        // Vari. "TVRK-1/Easy" therefore skips both and falls through to TVR-Vari-2014.
        if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
        {
          if (orderCode.StartsWith("TVR-Ex") && IsVariController(orderCode))
          {
            targetSerie = "TVR-Ex-Vari-2014";
          }
          else if (orderCode.StartsWith("TVRK") && IsVariController(orderCode))
          {
            targetSerie = "TVRK-Vari-2014";
          }
          else
          {
            targetSerie = "TVR-Vari-2014";
          }
        }
        else if (orderCode.Contains("ELAB"))
        {
          // Here only ELAB codes arrive, so TVR-Ex ELAB codes land on TVR-Lab-2014.
          if (orderCode.StartsWith("TVRK"))
          {
            targetSerie = "TVRK-Lab-2014";
          }
          else
          {
            targetSerie = "TVR-Lab-2014";
          }
        }
      }
      else if (orderCode.StartsWith("TVT"))
      {
        if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
        {
          targetSerie = "TVT-Vari-2014";
        }
        else if (orderCode.Contains("ELAB"))
        {
          targetSerie = "TVT-Lab-2014";
        }
      }
      else if (orderCode.StartsWith("TVZ"))
      {
        if (IsVariController(orderCode) || orderCode.Contains("/Easy"))
        {
          targetSerie = "TVZ-Vari-2014";
        }
        else if (orderCode.Contains("ELAB"))
        {
          targetSerie = "TVZ-Lab-2014";
        }
      }
      else if (orderCode.StartsWith("TZ-Silenzio"))
      {
        if (IsVariController(orderCode))
        {
          targetSerie = "TZ-Silenzio-2014";
        }
        else if (orderCode.Contains("ELAB"))
        {
          targetSerie = "TZ-Silenzio-Lab-2014";
        }
      }
      else if (orderCode.StartsWith("VFC") && IsVariController(orderCode))
      {
        targetSerie = "VFC-Vari-2014";
      }
      else if (orderCode.StartsWith("VFL") && IsVariController(orderCode))
      {
        targetSerie = "VFL-2014";
      }
      else if (orderCode.StartsWith("VME"))
      {
        if (IsVariController(orderCode))
        {
          targetSerie = "VME-Vari-2014";
        }
        else if (orderCode.Contains("ELAB"))
        {
          targetSerie = "VME-Lab-2014";
        }
      }
      else if (orderCode.StartsWith("VMLK"))
      {
        // VMLK has only a Lab mapping; every other VMLK code returns false.
        if (orderCode.Contains("ELAB"))
        {
          targetSerie = "VMLK-Lab-2014";
        }
      }
      else if (orderCode.StartsWith("VFR") && IsVariController(orderCode))
      {
        targetSerie = "VFR-Vari-2014";
      }
      else if (orderCode.StartsWith("VMR"))
      {
        // VMRK is tested first because it also starts with VMR. A VMRK code without ELAB stays
        // empty rather than falling into the VMR Vari case.
        if (orderCode.StartsWith("VMRK"))
        {
          if (orderCode.Contains("ELAB"))
          {
            targetSerie = "VMRK-Lab-2014";
          }
        }
        else if (IsVariController(orderCode))
        {
          targetSerie = "VMR-Vari-2014";
        }
        else if (orderCode.Contains("ELAB"))
        {
          targetSerie = "VMR-Lab-2014";
        }
      }

      // Returns true exactly when one of the branches assigned a series name.
      return !string.IsNullOrEmpty(targetSerie);
    }

    /// <summary>
    /// Try to locate original serie name that the provided order code was
    /// intended to target.
    /// </summary>
    /// <param name="sourceOrdercode">Source ordercode</param>
    /// <param name="origSerie">The original serie that the provided order code was intended to target</param>
    /// <returns><c>true</c> if an original serie name was determined. Otherwise value is <c>false</c>.</returns>
    public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
    {
      // This marker survives when a prefix matches but no inner case applies, for example "VMLK-1"
      // without ELAB. Every assignment below is a non-empty literal, so the method always returns
      // true, and callers must inspect the value itself.
      origSerie = "CHECK_FOR_ALIEN";

      // The prefix order and the nesting mirror TryGetSerieNameBySerie, so a given code usually
      // reaches the corresponding branch in both methods.
      if (sourceOrdercode.StartsWith("AK") && IsVariController(sourceOrdercode))
      {
        if (sourceOrdercode.StartsWith("AKK") && IsVariController(sourceOrdercode))
        {
          origSerie = "<2.4.0AKK-Vari";
        }
        else if (sourceOrdercode.StartsWith("AK-Ex") && IsVariController(sourceOrdercode))
        {
          origSerie = "<2.4.0AK-Ex-Vari";
        }
        else
        {
          origSerie = "<2.4.0AK-Vari";
        }
      }
      else if (sourceOrdercode.StartsWith("EN") && IsVariController(sourceOrdercode))
      {
        if (sourceOrdercode.StartsWith("EN-Ex") && IsVariController(sourceOrdercode))
        {
          origSerie = "<2.4.0EN-Ex";
        }
        else
        {
          origSerie = "<2.4.0EN";
        }
      }
      else if (sourceOrdercode.StartsWith("FMS"))
      {
        origSerie = "<2.8.0FMS-Lab";
      }
      else if (sourceOrdercode.StartsWith("LVC") && IsVariController(sourceOrdercode))
      {
        // Unlike the target mapping, LVC here gets a fixed name with no market-area lookup.
        origSerie = "<2.4.0LVC-Vari";
      }
      else if (sourceOrdercode.StartsWith("RN") && IsVariController(sourceOrdercode))
      {
        if (sourceOrdercode.StartsWith("RN-Ex") && IsVariController(sourceOrdercode))
        {
          origSerie = "<2.4.0RN-Ex";
        }
        else
        {
          origSerie = "<2.4.0RN";
        }
      }
      else if (sourceOrdercode.StartsWith("TA-Silenzio"))
      {
        if (IsVariController(sourceOrdercode))
        {
          origSerie = "<2.4.0TA-Silenzio";
        }
        else if (sourceOrdercode.Contains("ELAB"))
        {
          origSerie = "<2.8.0TA-Silenz-Lab";
        }
      }
      else if (sourceOrdercode.StartsWith("TAM"))
      {
        origSerie = "<2.8.0TAM-Lab";
      }
      else if (sourceOrdercode.StartsWith("TVA"))
      {
        // Unlike the target mapping, Vari and "/Easy" codes get separate names here. Both still
        // map to TVA-Vari-2014 in TryGetSerieNameBySerie. TVT and TVZ below behave the same way,
        // while TVJ, TVLK and TVR merge Easy into Vari.
        if (IsVariController(sourceOrdercode))
        {
          origSerie = "<2.4.0TVA-Vari";
        }
        else if (sourceOrdercode.Contains("/Easy"))
        {
          origSerie = "<2.4.0TVA-Easy";
        }
        else if (sourceOrdercode.Contains("ELAB"))
        {
          origSerie = "<2.8.0TVA-Lab";
        }
      }
      else if (sourceOrdercode.StartsWith("TVJ"))
      {
        if (IsVariController(sourceOrdercode) || sourceOrdercode.Contains("/Easy"))
        {
          origSerie = "<2.4.0TVJ-Vari";
        }
        else if (sourceOrdercode.Contains("ELAB"))
        {
          origSerie = "<2.8.0TVJ-Lab";
        }
      }
      else if (sourceOrdercode.StartsWith("TVLK"))
      {
        if (IsVariController(sourceOrdercode) || sourceOrdercode.Contains("/Easy"))
        {
          origSerie = "<2.4.0TVLK-Vari";
        }
        else if (sourceOrdercode.Contains("ELAB"))
        {
          origSerie = "<2.8.0TVLK-Lab";
        }
      }
      else if (sourceOrdercode.StartsWith("TVR"))
      {
        if (IsVariController(sourceOrdercode) || sourceOrdercode.Contains("/Easy"))
        {
          // As in the target mapping, "/Easy" codes never satisfy these inner Vari tests, so they
          // reach the plain TVR Vari name.
          if (sourceOrdercode.StartsWith("TVR-Ex") && IsVariController(sourceOrdercode))
          {
            origSerie = "<2.4.0TVR-Ex-Vari";
          }
          else if (sourceOrdercode.StartsWith("TVRK") && IsVariController(sourceOrdercode))
          {
            origSerie = "<2.4.0TVRK-Vari";
          }
          else
          {
            origSerie = "<2.4.0TVR-Vari";
          }
        }
        else if (sourceOrdercode.Contains("ELAB"))
        {
          if (sourceOrdercode.StartsWith("TVRK"))
          {
            origSerie = "<2.8.0TVRK-Lab";
          }
          else
          {
            origSerie = "<2.8.0TVR-Lab";
          }
        }
      }
      else if (sourceOrdercode.StartsWith("TVT"))
      {
        if (IsVariController(sourceOrdercode))
        {
          origSerie = "<2.4.0TVT-Vari";
        }
        else if (sourceOrdercode.Contains("/Easy"))
        {
          origSerie = "<2.4.0TVT-Easy";
        }
        else if (sourceOrdercode.Contains("ELAB"))
        {
          origSerie = "<2.8.0TVT-Lab";
        }
      }
      else if (sourceOrdercode.StartsWith("TVZ"))
      {
        if (IsVariController(sourceOrdercode))
        {
          origSerie = "<2.4.0TVZ-Vari";
        }
        else if (sourceOrdercode.Contains("/Easy"))
        {
          origSerie = "<2.4.0TVZ-Easy";
        }
        else if (sourceOrdercode.Contains("ELAB"))
        {
          origSerie = "<2.8.0TVZ-Lab";
        }
      }
      else if (sourceOrdercode.StartsWith("TZ-Silenzio"))
      {
        if (IsVariController(sourceOrdercode))
        {
          origSerie = "<2.4.0TZ-Silenzio";
        }
        else if (sourceOrdercode.Contains("ELAB"))
        {
          origSerie = "<2.8.0TZ-Silenz-Lab";
        }
      }
      else if (sourceOrdercode.StartsWith("VFC") && IsVariController(sourceOrdercode))
      {
        origSerie = "<2.4.0VFC-Vari";
      }
      else if (sourceOrdercode.StartsWith("VFL") && IsVariController(sourceOrdercode))
      {
        origSerie = "<2.4.0VFL";
      }
      else if (sourceOrdercode.StartsWith("VFR") && IsVariController(sourceOrdercode))
      {
        origSerie = "<2.4.0VFR-Vari";
      }
      else if (sourceOrdercode.StartsWith("VME"))
      {
        if (IsVariController(sourceOrdercode))
        {
          origSerie = "<2.4.0VME-Vari";
        }
        else if (sourceOrdercode.Contains("ELAB"))
        {
          origSerie = "<2.8.0VME-Lab";
        }
      }
      else if (sourceOrdercode.StartsWith("VMLK"))
      {
        if (sourceOrdercode.Contains("ELAB"))
        {
          origSerie = "<2.8.0VMLK-Lab";
        }
      }
      else if (sourceOrdercode.StartsWith("VMR"))
      {
        // VMRK is checked before the Vari test, so a VMRK code without ELAB keeps the
        // CHECK_FOR_ALIEN marker.
        if (sourceOrdercode.StartsWith("VMRK"))
        {
          if (sourceOrdercode.Contains("ELAB"))
          {
            origSerie = "<2.8.0VMRK-Lab";
          }
        }
        else if (IsVariController(sourceOrdercode))
        {
          origSerie = "<2.6.2VMR-Vari";
        }
        else if (sourceOrdercode.Contains("ELAB"))
        {
          origSerie = "<2.8.0VMR-Lab";
        }
      }
      else if (sourceOrdercode.Contains("/Easy"))
      {
        origSerie = "REMOVE_POSITION";
      }
      else
      {
        // Any other unmatched code, including an AK code containing ELAB, is marked TAKE_ORIGINAL.
        origSerie = "TAKE_ORIGINAL";
      }

      // Always true, because origSerie starts non-empty and is only ever overwritten with
      // non-empty literals.
      return !string.IsNullOrEmpty(origSerie);
    }

    /// <summary>
    /// Retrieve the serie name from order code.
    /// </summary>
    /// <param name="orderCode">IOrderCode instance holding decomposed order code information.</param>
    /// <returns>Serie name originating from order code.</returns>
    public string GetSerieName(IOrderCode orderCode)
    {
      // No string parsing is done here; the alias comes from the already decomposed IOrderCode,
      // and a null argument throws.
      return orderCode.SerieAlias;
    }

    #endregion

    /// <summary>
    /// True when the code contains neither "ELAB" nor "Easy", using ordinal, case-sensitive
    /// matching. "TVZ-1" gives true, while "TVZ-1 ELAB" and "TVZ-1/Easy" give false. The test looks
    /// for "Easy" anywhere, not only "/Easy".
    /// </summary>
    private bool IsVariController(string sourceOrdercode)
    {
      return !sourceOrdercode.Contains("ELAB") && !sourceOrdercode.Contains("Easy");
    }

    /// <summary>
    /// Returns the name of serie we adjust the serie to depending on current market area
    /// </summary>
    /// <param name="origSerie">le oldSerie.</param>
    /// <returns>The name of serie we adjust to.</returns>
    public string GetSerieDueToMarketArea(string origSerie)
    {
      // get current market area
      ISettingsService currentSettings = ServiceLocator.Current.GetInstance<ISettingsService>();
      // Resolves the settings service and reads the country code on every call, so the result
      // follows the settings that are current at call time.
      string countryCode = (currentSettings.GetSettings<SettingsUnitsData>(null)).CountryObject.Iso2LetterCode;
      // String.Clone returns the same instance, so tempSerie starts as origSerie itself, and
      // inputs that do not start with "LVC" are returned unchanged: "AK" gives "AK".
      string tempSerie = (string)origSerie.Clone();

      // LVC serie has to be treated in a specific way
      // depending on the market area
      // so we can't change it just as is
      if (origSerie.StartsWith("LVC"))
      {
        // An exact, case-sensitive match against a one-element list. Country "NO" gives
        // LVC-Vari-2014, while any other value, such as "DE", gives TVE-Vari-2014.
        if ((new string[] { "NO" }).Contains(countryCode))
        {
          tempSerie = "LVC-Vari-2014";
        }
        else
        {
          tempSerie = "TVE-Vari-2014";
        }
      }
      // The result is either the unchanged input or one of the two LVC targets above.
      return tempSerie;
    }
  }
}
