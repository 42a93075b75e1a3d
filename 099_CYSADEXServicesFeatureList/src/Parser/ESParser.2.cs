using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// This parser maps each configured product family to its feature codes. Every Parse method
    /// builds a new dictionary of feature code to value and returns it. Map, GetErpAttributeValue
    /// and GetSurfaceOptions come from ParserBase.
    /// </summary>
    public class ESParser : ParserBase
    {
        /// <summary>
        /// Import class for ES config paths.
        /// </summary>
        public ESParser()
        {
        }

        #region SystemMasterData ESMSA200

        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESMSA200(IParserInput request)
        {
            // The same six attributes are mapped here as in the ESMSA100, ESXSA300, ESXSA200 and
            // ESXSA100 parsers. All of them are required, and ES27 from 01.03 is added last.
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table      required  */
            Map("01.04", request.Parts, "ES2", ref features, true); // ES2.values                      ES2      ES     ES04.value.x.xxx
            Map("01.05", request.Parts, "ES28", ref features, true); // ES28.values                     ES28     ES     ES011.value.x.3-digit
            Map("02.01", request.Parts, "ES1.13", ref features, true); // ES1.13 fi, e                    ES1.13   ES     ER69
            Map("02.02", request.Parts, "ES1.11", ref features, true); // ES1.11 h                        ES1.11   ES     ER67
            Map("02.03", request.Parts, "ES1.12", ref features, true); //                       l, s ES1.12     ES     ER68
            Map("01.03", request.Parts, "ES27", ref features, true); // ES27.values                     ES27     ES     ES02.value.xx
            return features;
        }

        #endregion

        #region FireDampersData ESFD200
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        internal Dictionary<string, string> Parse_ESFD(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES02", ref features, true);  // ES02.values                      ES02     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("01.02", request.Parts, "ES03", ref features, true);  // ES03.values                      ES03     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            // ES04 passes "0" in place of the required flag used on the neighbouring lines, and
            // ES30 is then fixed to "0" whatever was configured.
            Map("01.03", request.Parts, "ES04", ref features, "0");   // ES04.values                      ES04     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("0", "ES30", ref features);                            // ES30.mod                         ES30     ES    ES30.value.0,ES04.value.0,ER73.value.0,ER68.value.0
            Map("01.04", request.Parts, "ES05", ref features, true);  // ES05.values                      ES05     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("01.05", request.Parts, "ES06", ref features, true);  // ES06.values                      ES06     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("02.01", request.Parts, "ES1.14", ref features, true); // ES1.14  B xB,RHB                ES1.14   ES    ER70             

            // ES4 always receives the surface code. The colour (ES5.1) and gloss (ES5) are only
            // added for surface "P1", and the comparison is exact and case-sensitive. The value
            // 9010 is passed to GetSurfaceOptions as its default.
            var l_surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010); // current default
            // ES4 is written after the dimension features, so it sits alongside ES04, a distinct
            // key that differs only in the zero.
            Map(l_surfaceOptions.Surface, "ES4", ref features);
            if (l_surfaceOptions.Surface == "P1")
            {
                Map(l_surfaceOptions.RalCode, "ES5.1", ref features); // ES5.1 plastic powder coating
                Map(l_surfaceOptions.GlossLevel, "ES5", ref features); // ES5 plastic powder coating
            }
            return features;
        }
        #endregion

        #region SystemMasterData ESMSA100
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESMSA100(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table      required  */
            Map("01.04", request.Parts, "ES2", ref features, true); // ES2.values                      ES2      ES     ES04.value.x.xxx
            Map("01.05", request.Parts, "ES28", ref features, true); // ES28.values                     ES28     ES     ES011.value.x.3-digit
            Map("02.01", request.Parts, "ES1.13", ref features, true); // ES1.13 fi, e                    ES1.13   ES     ER69
            Map("02.02", request.Parts, "ES1.11", ref features, true); // ES1.11 h                        ES1.11   ES     ER67
            Map("02.03", request.Parts, "ES1.12", ref features, true); //                       l, s ES1.12     ES     ER68
            Map("01.03", request.Parts, "ES27", ref features, true); // ES27.values                     ES27     ES     ES02.value.xx
            return features;
        }
        #endregion

        #region SilencerData ESRFD100
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESRFD(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES02", ref features, true);  // ES02.values                      ES02     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("01.03", request.Parts, "ES04", ref features, true);  // ES04.values                      ES04     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            // ES05 and ES06 pass "0" instead of being marked required like ES02 and ES04. ES35 is
            // always "0".
            Map("01.04", request.Parts, "ES05", ref features, "0");   // ES05.values                      ES05     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("01.05", request.Parts, "ES06", ref features, "0");   // ES06.values                      ES06     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("02.02", request.Parts, "ES1.14", ref features, true); // ES1.14  B xB,RHB                ES1.14   ES    ER70     
            Map("0", "ES35", ref features); //ES35 Content of sound channel

            var l_surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010); // current default
            Map(l_surfaceOptions.Surface, "ES4", ref features);
            if (l_surfaceOptions.Surface == "P1")
            {
                Map(l_surfaceOptions.RalCode, "ES5.1", ref features); // ES5.1 plastic powder coating
                Map(l_surfaceOptions.GlossLevel, "ES5", ref features); // ES5 plastic powder coating
            }
            return features;
        }
        #endregion    

        #region SystemMasterData ESMSA200
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESXKA200(IParserInput request)
        {
            // This reduced set has no ES2, ES1.13 or ES27, and adds the constant DEB.14.
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table      required  */
            Map("01.05", request.Parts, "ES28", ref features, true); // ES28.values                     ES28     ES     ES011.value.x.3-digit
            Map("02.02", request.Parts, "ES1.11", ref features, true); // ES1.11 h                        ES1.11   ES     ER67
            Map("02.03", request.Parts, "ES1.12", ref features, true); //                       l, s ES1.12     ES     ER68
            // DEB.14 is always "N" for this product. The other three features are required
            // attributes.
            Map("N", "DEB.14", ref features); // DEB.14 Controll
            return features;
        }
        #endregion

        #region SystemMasterData ESXSA300
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESXSA300(IParserInput request)
        {
            // This parser maps the same attributes as the ESMSA200 parser.
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table      required  */
            Map("01.04", request.Parts, "ES2", ref features, true); // ES2.values                      ES2      ES     ES04.value.x.xxx
            Map("01.05", request.Parts, "ES28", ref features, true); // ES28.values                     ES28     ES     ES011.value.x.3-digit
            Map("02.01", request.Parts, "ES1.13", ref features, true); // ES1.13 fi, e                    ES1.13   ES     ER69
            Map("02.02", request.Parts, "ES1.11", ref features, true); // ES1.11 h                        ES1.11   ES     ER67
            Map("02.03", request.Parts, "ES1.12", ref features, true); //                       l, s ES1.12     ES     ER68
            Map("01.03", request.Parts, "ES27", ref features, true); // ES27.values                     ES27     ES     ES02.value.xx
            return features;
        }
        #endregion
        #region SystemMasterData ESXSA200
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESXSA200(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table      required  */
            Map("01.04", request.Parts, "ES2", ref features, true); // ES2.values                      ES2      ES     ES04.value.x.xxx
            Map("01.05", request.Parts, "ES28", ref features, true); // ES28.values                     ES28     ES     ES011.value.x.3-digit
            Map("02.01", request.Parts, "ES1.13", ref features, true); // ES1.13 fi, e                    ES1.13   ES     ER69
            Map("02.02", request.Parts, "ES1.11", ref features, true); // ES1.11 h                        ES1.11   ES     ER67
            Map("02.03", request.Parts, "ES1.12", ref features, true); //                       l, s ES1.12     ES     ER68
            Map("01.03", request.Parts, "ES27", ref features, true); // ES27.values                     ES27     ES     ES02.value.xx
            return features;
        }
        #endregion

        #region SystemMasterData ESXSA100
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESXSA100(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table      required  */
            Map("01.04", request.Parts, "ES2", ref features, true); // ES2.values                      ES2      ES     ES04.value.x.xxx
            Map("01.05", request.Parts, "ES28", ref features, true); // ES28.values                     ES28     ES     ES011.value.x.3-digit
            Map("02.01", request.Parts, "ES1.13", ref features, true); // ES1.13 fi, e                    ES1.13   ES     ER69
            Map("02.02", request.Parts, "ES1.11", ref features, true); // ES1.11 h                        ES1.11   ES     ER67
            Map("02.03", request.Parts, "ES1.12", ref features, true); //                       l, s ES1.12     ES     ER68
            Map("01.03", request.Parts, "ES27", ref features, true); // ES27.values                     ES27     ES     ES02.value.xx
            return features;
        }
        #endregion

        #region SilencerData ESTVJ_ESTVJD
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESTVJ_ESTVJD(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES03", ref features, "0"); // ES03.values                      ES03     ES    ES01.value.EASY,ES32, ER67, ER68,ER69
            Map("01.02", request.Parts, "ES4", ref features, "0"); // ES4 Insertion force for painted   ES02     ES    ES30.value.1,ES01.value.EASY,ES32, ER67, ER68,ER69
            Map("02.01", request.Parts, "ES1.13", ref features, true); // ES1.13 fi, e                    ES1.13   ES     ER69
            Map("02.02", request.Parts, "ES1.11", ref features, true); // ES1.11 h                        ES1.11   ES     ER67
            var silencerType = GetErpAttributeValue("04.01", request.Parts, true); //ES01  S Plug-in sound attenuator/ Insertion force
            // Only the letter case of "easy" is normalised. For example, "Easy" is sent as "EASY",
            // while any other type is passed through exactly as configured.
            Map(silencerType.ToUpperInvariant() == "EASY" ? "EASY" : silencerType, "ES01", ref features);
            // ES32 and ES32.1 are only written when a faceplate type is configured. A blank value
            // leaves both features out.
            var airDirectionType = GetErpAttributeValue("05.01", request.Parts, false);//Solo agregar si Faceplate type esta configurado
            if (!string.IsNullOrWhiteSpace(airDirectionType))
            {
                Map(airDirectionType, "ES32", ref features);
                Map("05.02", request.Parts, "ES32.1", ref features, true);
            }
            // The unit is optional, and ES10 is only written when it is set. The comparison is
            // exact and case-sensitive, so only "l/s" (becomes "L") and "m³/h" (becomes "M") are
            // accepted. Anything else, for example "m3/h", aborts the parse with
            // InvalidOperationException.
            var designedVolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(designedVolumeflowUnit))
            {
                switch (designedVolumeflowUnit)
                {
                    case "l/s":
                        Map("L", "ES10", ref features);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref features);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{designedVolumeflowUnit}'.");
                }
            }
            // These two mappings run regardless of the faceplate setting, after the unit has been
            // resolved.
            Map("08.01", request.Parts, "ES1.40.1", ref features, false); //Add designed_volumeflow_min,if unit=l/s Fill in max designed volume flow,if unit=m³/h
            Map("08.02", request.Parts, "ES1.40.2", ref features, false); //Add designed_volumeflow_max
            return features;
        }
        #endregion

        #region SilencerData ESTVZ
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESTVZ(IParserInput request)
        {
            // ES24 passes "00" for the connection angle, while ES03 passes "0".
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES03", ref features, "0"); // ES03.values                      ES03     ES    ES01.value.EASY,ES32, ER67, ER68,ER69             
            Map("02.01", request.Parts, "ES1.14", ref features, true); // ES1.14  B xB,RHB                ES1.14   ES    ER70             
            Map("03.01", request.Parts, "ES24", ref features, "00"); // ES24 Connection angle             ES02     ES    ES30.value.1,ES01.value.EASY,ES32, ER67, ER68,ER69              
            var silencerType = GetErpAttributeValue("04.01", request.Parts, true); //ES01  S Plug-in sound attenuator/ Insertion force
            Map(silencerType.ToUpperInvariant() == "EASY" ? "EASY" : silencerType, "ES01", ref features);
            var airDirectionType = GetErpAttributeValue("05.01", request.Parts, false);//Solo agregar si Faceplate type esta configurado
            if (!string.IsNullOrWhiteSpace(airDirectionType))
            {
                // For this family, "V" is sent as "E". The translation happens before ES32 is
                // written and before the "F" checks below.
                airDirectionType = airDirectionType == "V" ? "E" : airDirectionType;
                Map(airDirectionType, "ES32", ref features);
                Map("05.02", request.Parts, "ES32.1", ref features, true);
            }
            var designedVolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(designedVolumeflowUnit))
            {
                switch (designedVolumeflowUnit)
                {
                    case "l/s":
                        Map("L", "ES10", ref features);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref features);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{designedVolumeflowUnit}'.");
                }
            }

            // This check also runs when no faceplate is configured. In that case the value is
            // blank, not "F", so the regular min/max sources 08.01 and 08.02 are used.
            if (airDirectionType != "F") // SilencerType/Designed_volumeflow_max
            {
                Map("08.01", request.Parts, "ES1.40.1", ref features, false); // Add designed_volumeflow_min
                Map("08.02", request.Parts, "ES1.40.2", ref features, false); // Add designed_volumeflow_max
            }

            // Faceplate "F" takes the min and max from the separate keys 08.09.Min and 08.09.Max
            // instead. This comparison is exact and case-sensitive, unlike the case-insensitive
            // checks in the other silencer parsers.
            if (airDirectionType == "F")
            {
                Map("08.09.Min", request.Parts, "ES1.40.1", ref features, false);
                Map("08.09.Max", request.Parts, "ES1.40.2", ref features, false);
            }
            return features;
        }
        #endregion

        #region SilencerData ESTDF300
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESTDF(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES02", ref features, true); // ES02.values                      ES02     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("01.02", request.Parts, "ES03", ref features, true); // ES03.values                      ES03     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            // ES04 passes "H" here, where the fire-damper parser passes "0". ES30 and ES10 are
            // fixed to "0".
            Map("01.03", request.Parts, "ES04", ref features, "H"); // ES04.values                      ES04     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("0", "ES30", ref features); // ES30.mod                         ES30     ES    ES30.value.0,ES04.value.0,ER73.value.0,ER68.value.0
            Map("0", "ES10", ref features); // ES10 Designed_volumeflow         ES10     ER    ES30.value.0,ES04.value.0,ER73.value.0,ER68.value.0
            Map("01.04", request.Parts, "ES05", ref features, "0"); // ES05.values                      ES05     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("01.05", request.Parts, "ES06", ref features, "0"); // ES06.values                      ES06     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("02.01", request.Parts, "ES1.14", ref features, true); // ES1.14  B xB,RHB                 ES1.14   ES    ER70

            var l_surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010); // current default
            // The surface features are added last, after the fixed ES30 and ES10 values of "0".
            Map(l_surfaceOptions.Surface, "ES4", ref features);
            if (l_surfaceOptions.Surface == "P1")
            {
                Map(l_surfaceOptions.RalCode, "ES5.1", ref features); // ES5.1 plastic powder coating
                Map(l_surfaceOptions.GlossLevel, "ES5", ref features); // ES5 plastic powder coating
            }
            return features;
        }
        #endregion

        #region SilencerData ESTDV300
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESTDV(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES02", ref features, true); // ES02.values                      ES02     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("01.02", request.Parts, "ES03", ref features, true); // ES03.values                      ES03     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            // This is the same fixed set as ESTDF: ES04 passes "H", and ES30 and ES10 are "0".
            Map("01.03", request.Parts, "ES04", ref features, "H"); // ES04.values                      ES04     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("0", "ES30", ref features); // ES30.mod                         ES30     ES    ES30.value.0,ES04.value.0,ER73.value.0,ER68.value.0
            Map("0", "ES10", ref features); // ES10 Designed_volumeflow         ES10     ER    ES30.value.0,ES04.value.0,ER73.value.0,ER68.value.0
            Map("01.04", request.Parts, "ES05", ref features, "0"); // ES05.values                      ES05     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("01.05", request.Parts, "ES06", ref features, "0"); // ES06.values                      ES06     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("02.01", request.Parts, "ES1.14", ref features, true); // ES1.14  B xB,RHB                 ES1.14   ES    ER70         

            var l_surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010); // current default
            Map(l_surfaceOptions.Surface, "ES4", ref features);
            if (l_surfaceOptions.Surface == "P1")
            {
                Map(l_surfaceOptions.RalCode, "ES5.1", ref features); // ES5.1 plastic powder coating
                Map(l_surfaceOptions.GlossLevel, "ES5", ref features); // ES5 plastic powder coating
            }
            return features;
        }
        #endregion

        #region SilencerData ESTVT
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESTVT(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES03", ref features, "0"); // ES03.values                      ES03     ES    ES01.value.EASY,ES32, ER67, ER68,ER69
            Map("01.02", request.Parts, "ES4", ref features, "0"); // ES4 Insertion force for plaint   ES02     ES    ES30.value.1,ES01.value.EASY, ES32, ER67, ER68,ER69
            Map("02.01", request.Parts, "ES1.13", ref features, true); // ES1.13 fi, e                    ES1.13   ES     ER69
            Map("02.02", request.Parts, "ES1.11", ref features, true); // ES1.11 h                        ES1.11   ES     ER67
            var silencerType = GetErpAttributeValue("04.01", request.Parts, true); //ES01  S Plug-in sound attenuator/ Insertion force
            Map(silencerType.ToUpperInvariant() == "EASY" ? "EASY" : silencerType, "ES01", ref features);
            var airDirectionType = GetErpAttributeValue("05.01", request.Parts, false);//Solo agregar si Faceplate type esta configurado
            if (!string.IsNullOrWhiteSpace(airDirectionType))
            {
                Map(airDirectionType, "ES32", ref features);
                Map("05.02", request.Parts, "ES32.1", ref features, false);
                // With faceplate "F", both ES1.40.1 and ES1.40.2 are read from the single key
                // 08.09, so min and max carry the same value. Otherwise 08.01 and 08.02 supply
                // them. When no faceplate is configured, neither is written here.
                if (airDirectionType.Equals("F", StringComparison.InvariantCultureIgnoreCase)) //ES 1.40
                {
                    Map("08.09", request.Parts, "ES1.40.1", ref features, false); //Add designed_volumeflow_min
                    Map("08.09", request.Parts, "ES1.40.2", ref features, false); //Add designed_volumeflow_max                
                }
                else
                {
                    Map("08.01", request.Parts, "ES1.40.1", ref features, false); //Add designed_volumeflow_min
                    Map("08.02", request.Parts, "ES1.40.2", ref features, false); //Add designed_volumeflow_max
                }
            }
            var designedVolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(designedVolumeflowUnit))
            {
                switch (designedVolumeflowUnit)
                {
                    case "l/s":
                        Map("L", "ES10", ref features);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref features);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{designedVolumeflowUnit}'.");
                }
            }
            return features;
        }
        #endregion

        #region SilencerData ESTVA200

        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESTVA(IParserInput request)
        {
            // The setup matches ESTVZ, except that "V" is not translated and ES32.1 is not mapped.
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES03", ref features, "0"); // ES03.values                      ES03     ES    ES01.value.EASY,ES32, ER67, ER68,ER69             
            Map("02.01", request.Parts, "ES1.14", ref features, true); // ES1.14  B xB,RHB                ES1.14   ES    ER70             
            Map("03.01", request.Parts, "ES24", ref features, "00"); // ES24 Connection angle             ES02     ES    ES30.value.1,ES01.value.EASY,ES32, ER67, ER68,ER69              
            var silencerType = GetErpAttributeValue("04.01", request.Parts, true); //ES01  S Plug-in sound attenuator/ Insertion force
            Map(silencerType.ToUpperInvariant() == "EASY" ? "EASY" : silencerType, "ES01", ref features);

            var airDirectionType = GetErpAttributeValue("05.01", request.Parts, false);//Solo agregar si Faceplate type esta configurado
            if (!string.IsNullOrWhiteSpace(airDirectionType))
            {
                Map(airDirectionType, "ES32", ref features);
                // With faceplate "F", both the min and max are read from 08.09. This ES32 block
                // has no ES32.1 mapping.
                if (airDirectionType.Equals("F", StringComparison.InvariantCultureIgnoreCase)) //ES 1.40
                {
                    Map("08.09", request.Parts, "ES1.40.1", ref features, false); //Add designed_volumeflow_min
                    Map("08.09", request.Parts, "ES1.40.2", ref features, false); //Add designed_volumeflow_max                
                }
                else
                {
                    Map("08.01", request.Parts, "ES1.40.1", ref features, false); //Add designed_volumeflow_min
                    Map("08.02", request.Parts, "ES1.40.2", ref features, false); //Add designed_volumeflow_max
                }
            }
            var designedVolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(designedVolumeflowUnit))
            {
                switch (designedVolumeflowUnit)
                {
                    case "l/s":
                        Map("L", "ES10", ref features);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref features);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{designedVolumeflowUnit}'.");
                }
            }

            // These mappings run only when no faceplate is configured, so they write ES1.40.1 and
            // ES1.40.2 from 08.01 and 08.02 when the faceplate block above did not.
            if (string.IsNullOrWhiteSpace(airDirectionType))
            {
                Map("08.01", request.Parts, "ES1.40.1", ref features, false); //Add designed_volumeflow_min,if unit=l/s Fill in max designed volume flow,if unit=m³/h
                Map("08.02", request.Parts, "ES1.40.2", ref features, false); //Add designed_volumeflow_max
            }

            return features;
        }
        #endregion

        #region SilencerData TZ/TA_S

        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_TZ_S(IParserInput request)
        {
            // The TZ and TA parsers are identical. Both use ES1.14 for the nominal size and map
            // ES32.1 as optional.
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES03", ref features, "0"); // ES03.values                      ES03     ES    ES01.value.EASY,ES32, ER67, ER68,ER69             
            Map("02.01", request.Parts, "ES1.14", ref features, true); // ES1.14  B xB,RHB                ES1.14   ES    ER70                         
            var silencerType = GetErpAttributeValue("04.01", request.Parts, true); //ES01  S Plug-in sound attenuator/ Insertion force
            Map(silencerType.ToUpperInvariant() == "EASY" ? "EASY" : silencerType, "ES01", ref features);

            var airDirectionType = GetErpAttributeValue("05.01", request.Parts, false);//Solo agregar si Faceplate type esta configurado
            if (!string.IsNullOrWhiteSpace(airDirectionType))
            {
                Map(airDirectionType, "ES32", ref features);
                Map("05.02", request.Parts, "ES32.1", ref features, false);
                // With faceplate "F", both volume-flow features come from 08.09. For other
                // faceplates they come from 08.01 and 08.02, and without a faceplate neither is
                // written.
                if (airDirectionType.Equals("F", StringComparison.InvariantCultureIgnoreCase)) //ES 1.40
                {
                    Map("08.09", request.Parts, "ES1.40.1", ref features, false); //Add designed_volumeflow_min
                    Map("08.09", request.Parts, "ES1.40.2", ref features, false); //Add designed_volumeflow_max                
                }
                else
                {
                    Map("08.01", request.Parts, "ES1.40.1", ref features, false); //Add designed_volumeflow_min
                    Map("08.02", request.Parts, "ES1.40.2", ref features, false); //Add designed_volumeflow_max
                }
            }

            var designedVolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(designedVolumeflowUnit))
            {
                switch (designedVolumeflowUnit)
                {
                    case "l/s":
                        Map("L", "ES10", ref features);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref features);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{designedVolumeflowUnit}'.");
                }
            }

            return features;
        }
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_TA_S(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES03", ref features, "0"); // ES03.values                      ES03     ES    ES01.value.EASY,ES32, ER67, ER68,ER69             
            Map("02.01", request.Parts, "ES1.14", ref features, true); // ES1.14  B xB,RHB                ES1.14   ES    ER70                         
            var silencerType = GetErpAttributeValue("04.01", request.Parts, true); //ES01  S Plug-in sound attenuator/ Insertion force
            Map(silencerType.ToUpperInvariant() == "EASY" ? "EASY" : silencerType, "ES01", ref features);
            var airDirectionType = GetErpAttributeValue("05.01", request.Parts, false);//Solo agregar si Faceplate type esta configurado
            if (!string.IsNullOrWhiteSpace(airDirectionType))
            {
                Map(airDirectionType, "ES32", ref features);
                Map("05.02", request.Parts, "ES32.1", ref features, false);
                // This is the same faceplate rule as TZ_S: "F" reads both bounds from 08.09, other
                // values use 08.01 and 08.02, and a blank value writes neither.
                if (airDirectionType.Equals("F", StringComparison.InvariantCultureIgnoreCase)) //ES 1.40
                {
                    Map("08.09", request.Parts, "ES1.40.1", ref features, false); //Add designed_volumeflow_min
                    Map("08.09", request.Parts, "ES1.40.2", ref features, false); //Add designed_volumeflow_max                
                }
                else
                {
                    Map("08.01", request.Parts, "ES1.40.1", ref features, false); //Add designed_volumeflow_min
                    Map("08.02", request.Parts, "ES1.40.2", ref features, false); //Add designed_volumeflow_max
                }
            }

            var designedVolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(designedVolumeflowUnit))
            {
                switch (designedVolumeflowUnit)
                {
                    case "l/s":
                        Map("L", "ES10", ref features);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref features);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{designedVolumeflowUnit}'.");
                }
            }

            return features;
        }
        #endregion

        #region Acoustic
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESWG_KUL(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.03", request.Parts, "ES43", ref features, "0"); // ES43.values                      ES43     ES    ES01.value.EASY,ES32, ER67, ER68,ER69

            // ES10 is the plain concatenation of 01.05 followed by 01.06, with no separator. For
            // example, "12" and "A" give "12A". When both are missing, an empty string is mapped.
            var sb = new StringBuilder();
            sb.Append(GetErpAttributeValue("01.05", request.Parts, false) ?? string.Empty);
            sb.Append(GetErpAttributeValue("01.06", request.Parts, false) ?? string.Empty);
            Map(sb.ToString(), "ES10", ref features);

            Map("02.01", request.Parts, "ES1.13", ref features, true); // ES1.13 fi, e                    ES1.13  ES     ER69
            Map("02.02", request.Parts, "ES1.11", ref features, true); // ES1.11 h                        ES1.11  ES     ER67
            Map("03.01", request.Parts, "ES2", ref features, "0"); // ES2 Dimension                     ES2     ES4    ES30.value.1
            // For this acoustic family the surface keys are 06.01 and 06.02.
            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010); // current default
            Map(surfaceOptions.Surface, "ES4", ref features);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "ES5.1", ref features); // ES5.1 plastic powder coating
                Map(surfaceOptions.GlossLevel, "ES5", ref features); // ES5 plastic powder coating
            }
            return features;
        }
        #endregion

        #region Acoustic SlencerData ESDID_R
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESDID_R(IParserInput request)
        {
            // ES01 and ES37 are constant "0" values here, not configured attributes.
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES02", ref features, "0"); // ES02.values                      ES02     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("01.02", request.Parts, "ES31", ref features, true); // ES31.values                     ES31     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("01.03", request.Parts, "ES34", ref features, true); // ES34.values                     ES34     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("02.01", request.Parts, "ES1.14", ref features, true); // ES1.14  B xB,RHB                ES1.14   ES    ER70
            Map("0", "ES01", ref features); // ES01.values                      ES02     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("0", "ES37", ref features); // ES37.values                      ES02     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.values
            // For this family the surface keys are 03.01 and 03.02, and ES54 is mapped after the
            // surface block.
            var surfaceOptions = GetSurfaceOptions(request, "03.01", "03.02", 9010); // current default
            Map(surfaceOptions.Surface, "ES4", ref features);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "ES5.1", ref features); // ES5.1 plastic powder coating
                Map(surfaceOptions.GlossLevel, "ES5", ref features); // ES5 plastic powder coating
            }
            Map("06.01", request.Parts, "ES54", ref features, "0"); // ES54.values                      ES34     ES    ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1             
            return features;
        }
        #endregion

        /// <summary>
        /// ESADLQ
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESADLQ(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            // ES01 is required, and ES2 is fixed to "0".
            Map("01.03", request.Parts, "ES01", ref features, true);  // ES01.values ES27     ES    ER20
            Map("02.01", request.Parts, "ES1.14", ref features, true);// ES1.14 B xB,RHB  ES1.14   ES  ER70
            Map("0", "ES2", ref features);                            // Dimension  ES2      ES  ES04
            var l_surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);// current default
            Map(l_surfaceOptions.Surface, "ES4", ref features);       //  ES4 ES30.value.1
            if (l_surfaceOptions.Surface == "P1")
            {
                Map(l_surfaceOptions.RalCode, "ES5.1", ref features); // ES5.1       ES  ES30.value.1
                Map(l_surfaceOptions.GlossLevel, "ES5", ref features);// ES5         ES  ES30.value.1
            }
            return features;
        }

        #region Sleeves ESJZ
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESJZ(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            // ES09 uses "S" when 01.01 is not configured.
            Map("01.01", request.Parts, "ES09", ref features, "S");

            string glowRing;
            // The two attributes are joined as "first-second", using "none" for each one that is
            // missing. For example, 01.03 = "G" with 01.04 missing gives "G-none", which maps to
            // "G". Any combination not listed, such as "G-E", also falls back to "0".
            switch (GetErpAttributeValue("01.03", request.Parts, "none") + "-" + GetErpAttributeValue("01.04", request.Parts, "none"))
            {
                case "none-none":
                    glowRing = "0";
                    break;
                case "none-M":
                    glowRing = "M";
                    break;
                case "none-E":
                    glowRing = "E";
                    break;
                case "G-none":
                    glowRing = "G";
                    break;
                case "G-M":
                    glowRing = "G-M";
                    break;
                default:
                    glowRing = "0";
                    break;
            }
            Map(glowRing, "ES02", ref features);

            // The value of 01.06 is mapped directly, with "R" used when it is absent.
            Map(GetErpAttributeValue("01.06", request.Parts, "R"), "ES11", ref features);  // ES11.values ES05 ES ES30.value.1,ES04.value.1, ER73.value.1,ER68.value.1
            Map("02.01", request.Parts, "ES1.13", ref features, true); // ES1.13 fi, e                    ES1.13  ES     ER69
            Map("02.02", request.Parts, "ES1.11", ref features, true); // ES1.11 h                        ES1.11  ES     ER67        
            Map("03.01", request.Parts, "ES2", ref features, "0"); // ES2 Dimension                     ES2     ES4    ES30.value.1
            string insertionLength;
            // The key 04.01 is read straight from Parts here, not through GetErpAttributeValue, so
            // no default is applied. An empty string maps to "0".
            switch (request.Parts["04.01"])
            {
                case "":
                    insertionLength = "0";
                    break;
                // These insertion-length tags carry tag-specific key-value attributes that this
                // mapping does not handle. Selecting any of them aborts the parse with an
                // ArgumentException instead of emitting a partial feature list.
                case "Z60":
                case "Z61":
                case "Z61EX":
                case "Z62":
                case "Z62EX":
                case "Z63":
                case "Z64":
                case "Z65":
                case "Z65EX":
                case "Z66":
                case "Z66EX":
                case "Z67":
                case "Z68":
                case "Z69":
                case "Z70":
                case "Z71":
                case "ZS991":
                case "ZS992":
                    throw new ArgumentException(); // Tag specific key-value attributes are not supported
                // ZS99 is the custom-length case, and its code is written as the fixed string
                // "SPZS99". Every other tag not listed above is passed through unchanged as the
                // ES25 value.
                case "ZS99":
                    insertionLength = "SPZS99"; // Special legnth case: Insertion length (custom length) should be entered as string directly.
                    break;
                default:
                    insertionLength = request.Parts["04.01"];
                    break;
            }
            Map(insertionLength, "ES25", ref features); // ES25.values                      ES3      ES    ES31.value.1

            // ES42 passes "NO" when 05.01 is absent.
            Map("05.01", request.Parts, "ES42", ref features, "NO"); // ES42.values                     ES5      ES    ES30.value.1
            return features;
        }
        #endregion

        #region Fastener VFL and LVS
        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_VFL(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table      required  */
            Map("02.01", request.Parts, "ES1.14", ref features, true); // ES1.14  B xB,RHB                ES1.14   ES     ER70    
            // Only ES1.40.T is a constant here. The nominal size is the sole configured feature.
            Map("N", "ES1.40.T", ref features); // ES1.40.T  Connection  reducer  ES1.40   ES     ER100 
            return features;
        }
        /// <summary>
        /// ImportLVS
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_LVS(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table      required  */
            Map("02.01", request.Parts, "ES1.14", ref features, true); // ES1.14  B xB,RHB                ES1.14   ES    ER84
            // This product has fixed codes throughout: surface "0", colour "9010" and gloss "GE50"
            // are constants and are not read from the request. Only the nominal size ES1.14 comes
            // from the configuration.
            Map("G1", "ES2", ref features); // ES2  Dimensions                   ES2      ES    ER20
            Map("0", "ES4", ref features); // ES4  Surface                     ES4      ES    ER69
            Map("9010", "ES5.1", ref features); // ES5.1 Fabrication paint          ES5.1    ER    NONE
            Map("GE50", "ES5", ref features); // ES5 Brightness                    ES5      ER    NONE
            Map("0", "DEB.03", ref features); // DEB.03 Connection Selection       DEB.03   DEB   ER55
            return features;
        }

        #endregion

        #region P-UML FiltersData TFCU Import /Export 
        public Dictionary<string, string> Parse_TFCU(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                 table  table     required  */
            Map("01.01", request.Parts, "ES1.14.s", ref features, true); // Nominal size             ES1.14   ES   ER70
            // Only the first character of the filter type is sent, so "Bag" would become "B".
            // First() throws InvalidOperationException on an empty string, so this attribute must
            // be non-empty.
            Map(GetErpAttributeValue("01.02", request.Parts, true).First().ToString(), "ES31", ref features); // Filter type              ES31     ES   ESE01,ESE02,ESE04,ESE05,ESE15
            Map("01.03", request.Parts, "ES11", ref features, true); // Filter depth             ES11     ER   ER110
            Map("01.04", request.Parts, "ES33", ref features, true); // Filter class             ES33     ES   ESE02
            // For the filter the surface keys are 02.01 and 02.02.
            var l_SurfaceOptions = GetSurfaceOptions(request, "02.01", "02.02", 9010); // current default
            Map(l_SurfaceOptions.Surface, "ES4", ref features);
            if (l_SurfaceOptions.Surface == "P1")
            {
                Map(l_SurfaceOptions.RalCode, "ES5.1", ref features); // ES5.1 plastic powder coating       ES5.1    ER    NONE 
                Map(l_SurfaceOptions.GlossLevel, "ES5", ref features); // ES5 plastic powder coating                ES5      ER    NONE
            }
            // The padding attributes 03.01 to 03.03 are all required. DEB.03 is always "0".
            Map("03.01", request.Parts, "ES94", ref features, true); // Padding density                    ES94   ER      ER112/N/A
            Map("03.02", request.Parts, "ES92", ref features, true); // Padding color            ES92     ER   N/A
            Map("03.03", request.Parts, "ES93", ref features, true); // Padding material         ES93     ER   N/A
            Map("0", "DEB.03", ref features); // DEB.03 Connection Selection       DEB.03      DEB   ER55
            return features;
        }
        #endregion

        /// <summary>
        /// Checks that the value is a number within the given range.
        /// </summary>
        /// <param name="value"></param>
        /// <param name="low"></param>
        /// <param name="high"></param>
        /// <param name="index"></param>
        private void ValidateAgainstRange(string value, double low, double high, string index)
        {
            // Both bounds are inclusive: with low 0 and high 10, the values 0 and 10 pass, while
            // 10.5 throws ArgumentOutOfRangeException. A value that does not parse as a double
            // throws ArgumentException naming the index. Parsing uses the current culture, so the
            // decimal separator follows it.
            double number;
            if (!double.TryParse(value, out number))
            {
                throw new ArgumentException($"Expected double value in {index}");
            }
            if (number < low || number > high)
            {
                throw new ArgumentOutOfRangeException(index, string.Format("Value of {0} mustbe in range of {1}..{2}", index, low, high));
            }
        }

        #region ESAK_Constant Level Flap

        public Dictionary<string, string> Parse_ESAK(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.02", request.Parts, "ES4", ref features, "0"); // Connection shape                    ES4     ES   ER68,ER69
            Map("01.03", request.Parts, "ES52", ref features, "0"); // Microswitch                         ES52    ER   ESE03,ESE04
            Map("02.01", request.Parts, "ES1.14", ref features, true); // Intersection nominal diameter     ES1.14  ES   ER70,ER73
            Map("03.01", request.Parts, "ES25", ref features, "00"); // Connection Angle                    ES25    ES  ESE04
            // Attribute 04.01 feeds ES01 here and is read again below to decide whether ES42
            // applies.
            Map("04.01", request.Parts, "ES01", ref features, "00H"); // Insertion length                   ES01    ES   ESE04
            var l_Type = GetErpAttributeValue("04.01", request.Parts, string.Empty); // BP0,BP2,BR0,BR2,B80,B82 -- capto
            // ES42 is only mapped for these six types, and it is then required. The match is exact
            // and case-sensitive, so "bp0" does not qualify.
            if (!string.IsNullOrWhiteSpace(l_Type) && new[] { "BP0", "BP2", "BR0", "BR2", "B80", "B82" }.Contains(l_Type))
            {
                Map("07.01", request.Parts, "ES42", ref features, true); // Drive Shaft Exit Position ES42    ER   ESE03,ESE04,ESC.38
            }
            return features;
        }

        #endregion

        #region ESVDW

        public Dictionary<string, string> Parse_ESVDW(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES02", ref features, true); // ES02.values                    ES02     ES  ES30.value.1,ES04.value.1,ER68,ER69
            Map("01.02", request.Parts, "ES03", ref features, true); // ES03.values                    ES03     ES  ES30.value.1,ES04.value.1
            Map("01.03", request.Parts, "ES04", ref features, true); // ES04.values                    ES04     ES  ES30.value.1,ES04.value.1,ER68,ER69
            Map("0", "ES30", ref features); // ES30.mod                       ES30       ES  ES30.value.0,ES04.value.
            // ES30 and ES10 are constants. Only ES05 and ES06 among the optional values pass "0".
            Map("0", "ES10", ref features); // ES10 Designed_volumeflow       ES10      ER   ES30.value.0,ES04.value.0,ER68,ER69
            Map("01.04", request.Parts, "ES05", ref features, "0"); // ES05.values                    ES05     ES  ES30.value.1,ES04.value.1,ER68,ER69
            Map("01.05", request.Parts, "ES06", ref features, "0"); // ES06.values                    ES06     ES  ES30.value.1,ES04.value.1,ER68,ER69
            // The cross-section is expected in the form "width x height" with a lowercase 'x'. For
            // example, "400x200" gives ES1.14 = "400" and ES1.10 = "200". Without an 'x', Split
            // returns one element, and reading index 1 throws IndexOutOfRangeException.
            var l_Crosssection = GetErpAttributeValue("02.01", request.Parts, false);
            // Only the first two parts are used. A value like "400x200x50" still maps 400 and 200.
            var l_value1 = l_Crosssection.Split(new[] { 'x' })[0];
            var l_value2 = l_Crosssection.Split(new[] { 'x' })[1];
            Map(l_value1, "ES1.14", ref features); // ES1.14 B xB,RHB                 ES1.14   ES   ER70 
            Map(l_value2, "ES1.10", ref features); // ES1.10 h                         ES1.10   ES   ER66
            // ES1.13 is fixed to "0" because the cross-section supplies only width and height.
            Map("0", "ES1.13", ref features); // ES1.13 fi, e                         ES1.13   ES   ER69
            Map("04.01", request.Parts, "ES12", ref features, "0"); // ES12 Highest temperature           ES12     ES   ES30.value.1,ES04.value.1,ER71,ER72
            var l_SurfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010); // current default
            Map(l_SurfaceOptions.Surface, "ES4", ref features);
            if (l_SurfaceOptions.Surface == "P1")
            {
                Map(l_SurfaceOptions.RalCode, "ES5.1", ref features); // ES5.1 plastic powder coating           ES5.1    ER    NONE
                Map(l_SurfaceOptions.GlossLevel, "ES5", ref features); // ES5 plastic powder coating            ES5      ER    NONE
            }
            return features;
        }
        #endregion

        #region ES - VS - D series (35, 350)

        public Dictionary<string, string> Parse_ESVSD35(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES1.10", ref features, true); // ES1.10 h                       ES1.10   ES ER69, ER67, ER763.3, ER763.4
            Map("01.02", request.Parts, "ES04", ref features, true); // ES04.values                      ES04    ES  ES30.value.1,ER68,ER69,ER73
            Map("01.03", request.Parts, "ES05", ref features, "0"); // ES05.values                      ES05    ES  ES30.value.1,ES04.value.1,ER68,ER69
            Map("01.04", request.Parts, "ES06", ref features, "0"); // ES06.values                      ES06    ES  ES30.value.1,ES04.value.1,ER68,ER69
            Map("02.01", request.Parts, "ES1.12", ref features, "0"); // ES1.12 l                        ES1.12  ES ER68, ER76.1
            Map("02.02", request.Parts, "ES1.15", ref features, "0"); // ES1.15 r1                       ES1.15  ES ER68, ER76.2
            Map("02.03", request.Parts, "ES1.18", ref features, "0"); // ES1.18 r2                       ES1.18  ES ER68, ER76.3
            Map("03.01", request.Parts, "ES38", ref features, "0"); // ES38.values                       ES38     ES    ER74
            // The connection angle passes a three-character "000", whereas the ES24 mappings in
            // the silencer parsers pass "00".
            Map("04.01", request.Parts, "ES24", ref features, "000"); // ES24 Connection angle            ES02     ES ES30.value.1,ER68,ER69
            var l_SurfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010); // current default
            Map(l_SurfaceOptions.Surface, "ES4", ref features);
            if (l_SurfaceOptions.Surface == "P1")
            {
                Map(l_SurfaceOptions.RalCode, "ES5.1", ref features); // ES5.1 plastic powder coating
                Map(l_SurfaceOptions.GlossLevel, "ES5", ref features); // ES5 plastic powder coating
            }
            Map("07.01", request.Parts, "ES03", ref features, "WH"); // ES03.values                      ES03     ES    ES30.value.1,ER68,ER69
            // ES2 is always "0" for this series.
            Map("0", "ES2", ref features); // No
            Map("08.01", request.Parts, "ES6.1", ref features, "0"); // ES6.1 Leaf edge length  ES6.1   ES    ER68,ER69           
            return features;
        }
        #endregion

        #region ES - VS - D series Comfort (50)

        /// <summary>
        /// Parsing E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESVSD50(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES1.10", ref features, true); // ES1.10 h                        ES1.10   ES     ER69,ER67,ER763.3, ER763.4
            Map("01.02", request.Parts, "ES04", ref features, true); // ES04.values                    ES04      ES     ES30.value.1,ER68,ER69,ER73
            // ES07 is fixed to "0" for the Comfort series. The 35 series does not write ES07 at
            // all.
            Map("0", "ES07", ref features); // No: Highest temperature to 120 degrees  ES07     ES     ES30.value.1,ER68,ER69
            Map("01.03", request.Parts, "ES05", ref features, "0"); // ES05.values                   ES05      ES     ES30.value.1,ES04.value.1,ER68,ER69
            Map("01.04", request.Parts, "ES06", ref features, "0"); // ES06.values                   ES06      ES     ES30.value.1,ES04.value.1,ER68,ER69
            Map("02.01", request.Parts, "ES1.12", ref features, "0"); // ES1.12 l                      ES1.12    ES     ER68,ER76
            Map("02.02", request.Parts, "ES1.15", ref features, "0"); // ES1.15 r1                     ES1.15    ES     ER68,ER76
            Map("02.03", request.Parts, "ES1.18", ref features, "0"); // ES1.18 r2                     ES1.18    ES     ER68,ER76
            Map("03.01", request.Parts, "ES38", ref features, "0"); // ES38.values                     ES38      ES     ER69
            Map("04.01", request.Parts, "ES24", ref features, "000"); // ES24 Connection angle          ES02      ES     ES30.value.1,ER68,ER69
            var l_SurfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010); // current default
            Map(l_SurfaceOptions.Surface, "ES4", ref features);
            if (l_SurfaceOptions.Surface == "P1")
            {
                Map(l_SurfaceOptions.RalCode, "ES5.1", ref features); // ES5.1 plastic powder coating
                Map(l_SurfaceOptions.GlossLevel, "ES5", ref features); // ES5 plastic powder coating
            }
            Map("07.01", request.Parts, "ES03", ref features, "WH"); // ES03.values                     ES03     ES     ES30.value.1,ER68,ER69
            Map("0", "ES2", ref features); // No       Surface                    ES2       ES     ES30.value.1,ER68,ER69
            Map("08.01", request.Parts, "ES6.1", ref features, "0"); // ES6.1 Leaf edge length             ES6.1   ES     ER68,ER69
            return features;
        }
        #endregion

        #region ES - TVR
        /// <summary>
        /// E-Steuerung
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        public Dictionary<string, string> Parse_ESTVR(IParserInput request)
        {
            // ES52 (the microswitch) passes "0" when 01.03 is not configured.
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES03", ref features, "0"); // ES03.values                     ES03    ES     ES01.value.EASY,ES32, ER67, ER68,ER69
            Map("01.02", request.Parts, "ES4", ref features, "0"); // ES4                              ES4     ES     ES01.value.EASY,ES32, ER67, ER68,ER69
            Map("01.03", request.Parts, "ES52", ref features, "0"); // ES52.values                     ES52     ES     ESE03.value.1,ESE04.value.1
            Map("02.01", request.Parts, "ES1.14", ref features, true); // ES1.14 B xB,RHB                ES1.14   ES     ESE02,ERC78,ERC84,ESC41
            Map("03.01", request.Parts, "ES24", ref features, "00"); // ES24 Connection angle            ES24    ES     ES01.value.EASY,ES32, ER67, ER68,ER69
            var silencerType = GetErpAttributeValue("04.01", request.Parts, true); //ES01  S Plug-in sound attenuator/ Insertion force
            Map(silencerType.ToUpperInvariant() == "EASY" ? "EASY" : silencerType, "ES01", ref features);
            var airDirectionType = GetErpAttributeValue("05.01", request.Parts, false);//Solo agregar si Faceplate type esta configurado
            // Any faceplate value other than an exact "F" becomes "M", including an empty or
            // missing value. This means ES32 is always written for this product, unlike the other
            // silencers, which skip ES32 when it is blank.
            airDirectionType = airDirectionType == "F" ? airDirectionType : "M";
            Map(airDirectionType, "ES32", ref features);
            // ES32.1 is optional here, whereas ESTVJ and ESTVZ require it.
            Map("05.02", request.Parts, "ES32.1", ref features, false);
            //ESC.19 Faceplate type - without faceplate
            Map("12.01", request.Parts, "ESC.19", ref features, false);//Available tags ="A,B,C,D" VSVR only has tag "E"
            //ESC.20 Blind zone
            var sb = new StringBuilder();
            // The blind-zone parts are joined in the order 13.01, 13.02, 13.04, 13.03, so 13.04
            // comes before 13.03. Reordering these appends changes the resulting code. For
            // example, values "A", "B", "D", "C" in that order give "ABDC".
            sb.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);//Derecha
            sb.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);//Izquierda
            sb.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);//Abajo
            sb.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);//Arriba
            var blindZone = sb.ToString();
            // When none of the four blind-zone parts is set, the joined string is empty, and "0"
            // is written so that ESC.20 is always present.
            if (string.IsNullOrWhiteSpace(blindZone)) blindZone = "0";
            Map(blindZone, "ESC.20", ref features);
            //ES10 Design VolumeFlow Unit
            var designedVolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(designedVolumeflowUnit))
            {
                switch (designedVolumeflowUnit)
                {
                    case "l/s":
                        Map("L", "ES10", ref features);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref features);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{designedVolumeflowUnit}'.");
                }
            }
            return features;
        }
        #endregion

        #region ESRN

        /// <summary>
        /// The connection angle goes to ES25 here, not ES24 as in ESTVR.
        /// </summary>
        public Dictionary<string, string> Parse_ESRN(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            /*                                                          Feature                       table  table     required  */
            Map("01.01", request.Parts, "ES03", ref features, "0"); // ES03.values                     ES03    ES     ES01.value.EASY,ES32,ER67, ER68,ER69
            Map("01.02", request.Parts, "ES4", ref features, "0"); // ES4                              ES4     ES     ES01.value.EASY,ES32, ER67, ER68,ER69
            Map("01.03", request.Parts, "ES52", ref features, "0"); // ES52.values                     ES52    ES     ESE03.value.1,ESE04.value.1
            Map("02.01", request.Parts, "ES1.14", ref features, true); // ES1.14 B xB,RHB                ES1.14   ES     ESE02,ERC78,ERC84,ESC41
            Map("03.01", request.Parts, "ES25", ref features, "00"); // Connection angle                ES25    ES     ES01.value.EASY,ES32, ER67, ER68,ER69
            Map("04.01", request.Parts, "ES01", ref features, "00"); // Insertion length                ES01     ES     ESE04
            var designVolumeFlow = GetErpAttributeValue("08.01", request.Parts, string.Empty); // Desing Volume flow
            var designVolumeFlowUnit = GetErpAttributeValue("08.02", request.Parts, string.Empty); // Desing Volume flow unit
            // A blank design volume flow means no silencer: ES1.40.T = "N", and neither ES10 nor
            // ES1.40 is written. Any value switches to "S" and adds the unit features.
            if (string.IsNullOrWhiteSpace(designVolumeFlow))
            {
                Map("N", "ES1.40.T", ref features); //No silencer is used: ES1.40.T;N;Airflow is not silenced -> no silencer
            }
            else
            {
                Map("S", "ES1.40.T", ref features); // Connection  Silencer  ES1.40.T  Y
                var designedVolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
                if (!string.IsNullOrEmpty(designedVolumeflowUnit))
                {
                    // This parser lowercases the unit before comparing, so "L/S" is accepted here,
                    // whereas the other silencer parsers reject it. "m³/h" is already lowercase
                    // and matches as is.
                    switch (designedVolumeflowUnit.ToLower())
                    {
                        case "l/s":
                            Map("L", "ES10", ref features);
                            break;
                        case "m³/h":
                            Map("M", "ES10", ref features);
                            break;
                        default:
                            throw new InvalidOperationException($"Invalid volumeflow unit '{designedVolumeflowUnit}'.");
                    }
                }
                // ES1.40
                Map(designVolumeFlowUnit, "ES1.40", ref features);
            }
            return features;
        }
        #endregion
        #region ES-DUE
        public Dictionary<string, string> ParseESDUE(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            // These two values are read before mapping. The mappings below take the same keys
            // 01.01 and 01.06 again, from Parts.
            var installationType = GetErpAttributeValue("01.01", request.Parts, string.Empty);
            var connectionType = GetErpAttributeValue("01.06", request.Parts, string.Empty);
            // Nominal size 01.01 is required for ES02, and the nominal diameter 02.01 is required
            // for ES1.14. The remaining attributes pass "0".
            Map("01.01", request.Parts, "ES02", ref features, true);
            Map("01.02", request.Parts, "ES19", ref features, "0");
            Map("01.06", request.Parts, "ES04", ref features, "0");
            Map("01.07", request.Parts, "ES14", ref features, "0");
            Map("02.01", request.Parts, "ES1.14", ref features, true);
            Map("05.01", request.Parts, "ES1.12", ref features, "0");
            // For this family the surface options come from 12.01 and 12.02, not the 05.xx keys
            // used by most other parsers.
            var l_SurfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(l_SurfaceOptions.Surface, "ES4", ref features);
            if (l_SurfaceOptions.Surface == "P1")
            {
                Map(l_SurfaceOptions.RalCode, "ES5.1", ref features);
                Map(l_SurfaceOptions.GlossLevel, "ES5", ref features);
            }
            return features;
        }
        #endregion

        #region ES-DUEM
        public Dictionary<string, string> ParseESDUEM(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES02", ref features, true);
            Map("01.02", request.Parts, "ES19", ref features, "0");
            // The shaft feature ES1.25 and both 03.xx features ES21 and ES22 are required. The
            // rest pass "0".
            Map("01.05", request.Parts, "ES1.25", ref features, true);
            Map("01.06", request.Parts, "ES20", ref features, "0");
            Map("02.01", request.Parts, "ES1.14", ref features, true);
            Map("03.01", request.Parts, "ES21", ref features, true);
            Map("03.02", request.Parts, "ES22", ref features, true);
            Map("05.01", request.Parts, "ES1.12", ref features, "0");
            var l_SurfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(l_SurfaceOptions.Surface, "ES4", ref features);
            if (l_SurfaceOptions.Surface == "P1")
            {
                Map(l_SurfaceOptions.RalCode, "ES5.1", ref features);
                Map(l_SurfaceOptions.GlossLevel, "ES5", ref features);
            }

            return features;
        }
        #endregion

        #region ES-DUELL

        public Dictionary<string, string> ParseESDUL(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            // The nominal size is compared as an exact string in the switch below. "15" matches,
            // but "015" or "15.0" would fall to the default "0".
            var nominalSize = GetErpAttributeValue("01.01", request.Parts, string.Empty);
            int length;
            // A length that is missing or not an integer counts as 0, so it falls into the
            // shortest band of the table below. For size "15" that band yields "148", not "0".
            if (!int.TryParse(GetErpAttributeValue("02.01", request.Parts, string.Empty), out length))
                length = 0;

            Map("01.01", request.Parts, "ES02", ref features, true);
            // ES18 is always "N" for this product.
            Map("N", "ES18", ref features);

            // Insertion length
            if (GetErpAttributeValue("01.03", request.Parts, string.Empty).Equals("LB", StringComparison.InvariantCultureIgnoreCase))
            {
                Map("01.03", request.Parts, "ES20", ref features, true);
            }
            else
            {
                Map("01.03", request.Parts, "ES04", ref features, true);
                Map("0", "ES20", ref features);
            }

            // Condensation
            if (!GetErpAttributeValue("01.04", request.Parts, string.Empty).Equals("none",
                StringComparison.InvariantCultureIgnoreCase))
            {
                Map("01.04", request.Parts, "ES05", ref features, "0");
            }
            else
            {
                Map("0", "ES05", ref features);
            }

            // Attribute 01.01 is mapped twice on purpose: once to ES02 above and once here as the
            // ES1.14 nominal size.
            Map("01.01", request.Parts, "ES1.14", ref features, true);
            Map("02.01", request.Parts, "ES1.12", ref features, true);

            string distanceNumber;
            // The spacing code for ES1.15 depends on both the nominal size and the length band,
            // and the bands are not monotonic. For example, size "20" with length 600 gives "248",
            // while length 1000 drops back to "198". A length above 1250, or any size other than
            // 15, 20, 25 or 30/35, gives "0". Keep the upper bounds inclusive, because each test
            // uses <=.
            switch (nominalSize)
            {
                case "15":
                    if (length <= 250)
                        distanceNumber = "148";
                    else if (length <= 750)
                        distanceNumber = "198";
                    else if (length <= 1250)
                        distanceNumber = "148";
                    else
                        distanceNumber = "0";
                    break;
                case "20":
                case "25":
                    if (length <= 250)
                        distanceNumber = "148";
                    else if (length <= 500)
                        distanceNumber = "198";
                    else if (length <= 750)
                        distanceNumber = "248";
                    else if (length <= 1250)
                        distanceNumber = "198";
                    else
                        distanceNumber = "0";
                    break;
                case "30":
                    if (length <= 500)
                        distanceNumber = "198";
                    else if (length <= 750)
                        distanceNumber = "248";
                    else if (length <= 1000)
                        distanceNumber = "198";
                    else if (length <= 1250)
                        distanceNumber = "248";
                    else
                        distanceNumber = "0";
                    break;
                case "35":
                    if (length <= 250)
                        distanceNumber = "198";
                    else if (length <= 500)
                        distanceNumber = "248";
                    else if (length <= 1000)
                        distanceNumber = "198";
                    else if (length <= 1250)
                        distanceNumber = "248";
                    else
                        distanceNumber = "0";
                    break;
                default:
                    distanceNumber = "0";
                    break;
            }
            Map(distanceNumber, "ES1.15", ref features);

            var l_SurfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010); // current default
            Map(l_SurfaceOptions.Surface, "ES4", ref features);
            if (l_SurfaceOptions.Surface == "P1")
            {
                Map(l_SurfaceOptions.RalCode, "ES5.1", ref features); // ES5.1 plastic powder coating
                Map(l_SurfaceOptions.GlossLevel, "ES5", ref features); // ES5 plastic powder coating
            }
            return features;
        }

        #endregion
    }
}
