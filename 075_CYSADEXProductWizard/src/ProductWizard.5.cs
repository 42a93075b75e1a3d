/*
 * Finds product types and unit variants that match a user's option filter and requested airflow
 * range. Both public search methods follow the same path: GetVminVmax turns the filter's text
 * bounds into a primary range and an alternative range, each option criterion is turned into a set
 * of RelevantSignatures through _converter, and the repository rows are kept only where each
 * tested column is in its set and the row's Vmin..Vmax range covers the requested range. When
 * contextFlow is null, the alternative range is used only if the primary range finds nothing.
 * GenerateUnitVariants also projects each row into a ResultData, translating text fields, before
 * applying its remaining option criteria in memory.
 */
using CommonServiceLocator;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Repositories;
using CYSADEX.Data.Repositories;
using CYSADEX.ProductWizard.Filter;
using CYSADEX.ProductWizard.Models;
using static CYSADEX.ProductWizard.Enums.Ocp01Units;
using static CYSADEX.ProductWizard.Enums.Ocp02Box;
using static CYSADEX.ProductWizard.Enums.Ocp03Units;
using static CYSADEX.ProductWizard.Enums.Ocp04Units;
using static CYSADEX.ProductWizard.Enums.Ocp05Units;
using static CYSADEX.ProductWizard.Enums.Ocp07Units;
using static CYSADEX.ProductWizard.Enums.Ocp12Units;
using static CYSADEX.ProductWizard.Enums.Ocp13Units;
using static CYSADEX.ProductWizard.Enums.Ocp14Units;
using static CYSADEX.ProductWizard.Enums.Ocp15Units;
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.ProductWizard.ReferenceData;
using Tools.Interchange.Services;
using System.Threading.Tasks;
using CYSADEX.Core;

namespace CYSADEX.ProductWizard
{
    /// <summary>
    /// Main class of CYSADEX Product Wizard.
    /// </summary>
    public partial class ProductWizard
    {
        /// <summary>
        /// Generates all possible types for the given configuration.
        /// </summary>
        /// <param name="serie">The serie.</param>
        /// <param name="filter">The filter.</param>
        /// <returns></returns>
        public List<string> GenerateTypes(string serie, ProductWizardFilter filter,string contextFlow)
        {
            // Each option chosen in the filter is mapped through EnumMapper into the value that
            // _converter expects, before it is checked against the options the series allows.
            var filterArg1 = EnumMapper.GetValue(filter.Oc_p01_o00);
            var filterArgs2 = EnumMapper.GetValue(filter.Oc_p01_o01);
            // Oc_p02_o01 is used directly rather than through EnumMapper, and falls back to
            // Ocp02BoxValues.Wood when unset, so this criterion always carries a value.
            var filterArgs3 = filter.Oc_p02_o01.HasValue ? filter.Oc_p02_o01.Value : Ocp02BoxValues.Wood;
            var filterArgs4 = EnumMapper.GetValue(filter.Oc_p02_o02);
            var filterArgs5 = EnumMapper.GetValue(filter.Oc_p02_o03);
            var filterArg6 = EnumMapper.GetValue(filter.Oc_p04_o01);

            double vmax, vmin, vmax_alter, vmin_alter;
            // Fills both the primary bounds (vmin, vmax) and the alternative bounds (vmin_alter,
            // vmax_alter). When contextFlow is not null, both pairs come back as 0 and Value.Max.
            GetVminVmax(filter, out vmax, out vmin, out vmax_alter, out vmin_alter,contextFlow);

            // Liste der zulässigen Optionen für jedes Kriterium
            var values0100 = _converter.GetValuesAsult(filterArg1, GetValidOc0100(serie)); ;
            // Each call pairs a filter value with the options GetValidOcXXXX lists for the series.
            // The RelevantSignatures of the result are the column values that the query below
            // accepts for that criterion.
            var values0101 = _converter.GetValuesAsult(filterArgs2, GetValidOc0101(serie));
            var values0201 = _converter.GetValuesAsult(filterArgs3, GetValidOc0201(serie));
            var values0202 = _converter.GetValuesAsult(filterArgs4, GetValidOc0202(serie));
            var values0203 = _converter.GetValuesAsult(filterArgs5, GetValidOc0203(serie));
            var values0401 = _converter.GetValuesAsult(filterArg6, GetValidOc0401(serie));

            // The repository result is cast to IQueryable, so the Where clauses below stay
            // deferred until Any or ToList runs them.
            IQueryable<ProductWizardSearch_1_TypesLegacy> query =
                (IQueryable<ProductWizardSearch_1_TypesLegacy>)_productWizardSearchRepository.GetAllSearch1TypesByFilter();
                       // A null option column on a row means the row does not restrict that
                       // criterion. Oc_p02_o01 and Oc_p04_o01 have no such escape and must always
                       // be in their sets. The range test keeps a row only if its capacity spans
                       // the request: for a request of 100..500, a row with Vmin 50 and Vmax 600
                       // passes, but a row with Vmax 400 does not.
                       var result = query.Where(
                row => row.Type == serie && (
                               (object.Equals(row.Oc_p01_o00, null) || values0100.RelevantSignatures.Contains(row.Oc_p01_o00)) &&
                               (object.Equals(row.Oc_p01_o01, null) || values0101.RelevantSignatures.Contains(row.Oc_p01_o01)) &&
                               values0201.RelevantSignatures.Contains(row.Oc_p02_o01) &&
                               (object.Equals(row.Oc_p02_o02, null) || values0202.RelevantSignatures.Contains(row.Oc_p02_o02)) &&
                               (object.Equals(row.Oc_p02_o03, null) || values0203.RelevantSignatures.Contains(row.Oc_p02_o03)) &&
                               values0401.RelevantSignatures.Contains(row.Oc_p04_o01) &&
                               row.Vmin <= vmin &&
                               row.Vmax >= vmax));
            // The alternative-range fallback applies only when no contextFlow is given. With a
            // contextFlow, only the primary query is used.
            if (contextFlow == null)
            {
                // Same predicate as result except that it uses the alternative bounds. It is only
                // built here and is run only if result turns out empty.
                var result2 = query.Where(
                    row => row.Type == serie && (
                                   (object.Equals(row.Oc_p01_o00, null) || values0100.RelevantSignatures.Contains(row.Oc_p01_o00)) &&
                                   (object.Equals(row.Oc_p01_o01, null) || values0101.RelevantSignatures.Contains(row.Oc_p01_o01)) &&
                                   values0201.RelevantSignatures.Contains(row.Oc_p02_o01) &&
                                   (object.Equals(row.Oc_p02_o02, null) || values0202.RelevantSignatures.Contains(row.Oc_p02_o02)) &&
                                   (object.Equals(row.Oc_p02_o03, null) || values0203.RelevantSignatures.Contains(row.Oc_p02_o03)) &&
                                   values0401.RelevantSignatures.Contains(row.Oc_p04_o01) &&
                                   row.Vmin <= vmin_alter &&
                                   row.Vmax >= vmax_alter));
                // Any runs the primary query once, and Select(...).ToList runs it again. If both
                // queries are empty, control falls through to the final return, which yields an
                // empty list.
                if (result.Any())
                    return result.Select(t => t.Id).ToList();
                else
                    if (result2.Any()) return result2.Select(t => t.Id).ToList();
            }
            // Reached when contextFlow is set, or when neither query matched. Returns the Id of
            // each matching row.
            return result.Select(t => t.Id).ToList();
        }

        /// <summary>
        /// Generates all possible unit variants for the given id.
        /// </summary>
        /// <param name="id">The id of the type.</param>
        /// <param name="filter">The filter.</param>
        /// <returns></returns>
        public List<ResultData> GenerateUnitVariants(int id, ProductWizardFilter filter,string contextFlow)
        {
           
            // The translating service is resolved once per call and then reused for every text
            // field of every projected row.
            var translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            double vmax, vmin, vmax_alter, vmin_alter;
            // The same bound computation as in GenerateTypes, so both searches apply one flow
            // range to a given filter.
            GetVminVmax(filter, out vmax, out vmin, out vmax_alter, out vmin_alter, contextFlow);

            // For Oc 02/00 and 02/01, null is passed in place of a filter value, so only the
            // options valid for this id shape the signature set.
            var values0200 = _converter.GetValuesAsult(null, GetValidOc0200(id));
            var values0201 = _converter.GetValuesAsult(null, GetValidOc0201(id));

            // These criteria are not applied in the database query. They are checked after
            // projection, against values taken from the joined variant.
            var values0501 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p05_o01), GetValidOc0501(id));
            var values0502 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p05_o02), GetValidOc0502(id));
            var values0701 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p07_o01), GetValidOc0701(id));
            var values1200 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p12_o00), GetValidOc1200(id));
            var values1201 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p12_o01), GetValidOc1201(id));
            var values1203 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p12_o03), GetValidOc1203(id));
            var values1204 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p12_o04), GetValidOc1204(id));
            var values1205 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p12_o05), GetValidOc1205(id));
            var values1301 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p13_o01), GetValidOc1301(id));
            var values1303 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p13_o03), GetValidOc1303(id));
            var values1304 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p13_o04), GetValidOc1304(id));
            var values1401 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p14_o01), GetValidOc1401(id));
            var values1501 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p15_o01), GetValidOc1501(id));
            var values1502 = _converter.GetValuesAsult(EnumMapper.GetValue(filter.Oc_p15_o02), GetValidOc1502(id));

            // Rows come from the control-component table already limited to the given type id.
            // They are then narrowed by options and flow range.
            var query = (IQueryable<ProductWizardSearch_2_ControlComponentsLegacy>)
                _productWizardSearchRepository.GetAllSearch2ControlComponentsByIdAndFilter(id);

            // A "*" in a row's Oc2 column acts as a wildcard for that criterion. values0200 is
            // tested against Oc2_p02_o01, and values0201 against Oc2_p01_o01. ToList runs the
            // query immediately.
            var queryResult = query.Where(
                     row =>    (row.Oc2_p02_o01 == "*" || values0200.RelevantSignatures.Contains(row.Oc2_p02_o01)) &&
                              (row.Oc2_p01_o01 == "*" || values0201.RelevantSignatures.Contains(row.Oc2_p01_o01)) &&
                              row.Vmin <= vmin && row.Vmax >= vmax).ToList();
            // Starts empty, so that when contextFlow is set the fallback below is skipped and
            // queryResult stays as it is.
            var queryResult2 = new List<ProductWizardSearch_2_ControlComponentsLegacy>();

            // As in GenerateTypes, the alternative bounds are tried only without a contextFlow.
            // They replace the primary rows only when the primary rows are empty and the
            // alternative rows are not.
            if (contextFlow == null)
            {
                queryResult2 = query.Where(
                         row => (row.Oc2_p02_o01 == "*" || values0200.RelevantSignatures.Contains(row.Oc2_p02_o01)) &&
                                  (row.Oc2_p01_o01 == "*" || values0201.RelevantSignatures.Contains(row.Oc2_p01_o01)) &&
                                  row.Vmin <= vmin_alter && row.Vmax >= vmax_alter).ToList();
                if(queryResult.Count < 1 && queryResult2.Count > 0)
                {
                    queryResult = queryResult2;
                }
            }
            // The projection and the filter that follows run in memory on the list already loaded,
            // so the translations and the option checks below do not reach the repository.
            return queryResult.Select(
                row =>
                {
                    var unitVariant = row;
                    // VariantLegacy can be null. Through the null-conditional accesses, each
                    // joined-variant field then becomes null, and those nulls are what the option
                    // filter below compares.
                    var joinedVariant = unitVariant.VariantLegacy;
                    // Text fields are normalised case by case. Empty Oc2_text and Size become
                    // null, empty descriptive fields are passed through the translating service or
                    // become null, empty Type2 becomes "nope", and empty image, attachment and
                    // leakage fields become string.Empty. Arguments are passed by position, so
                    // their order must match the ResultData constructor.
                    var result = new ResultData(
                        unitVariant.Id,
                        joinedVariant?.Variant_configurable,
                        joinedVariant?.Oc_text,
                        string.IsNullOrEmpty(unitVariant.Oc2_text) ? null : unitVariant.Oc2_text,
                        unitVariant.Type,
                        unitVariant.Oc_p01_o00 != null ? unitVariant.Oc_p01_o00 : null,
                        unitVariant.Oc_p01_o01 != null ? unitVariant.Oc_p01_o01 : null,
                        unitVariant.Oc_p01_o02 != null ? unitVariant.Oc_p01_o02 : null,
                        unitVariant.Oc_p01_o03 != null ? unitVariant.Oc_p01_o03 : null,
                        unitVariant.Oc_p01_o04 != null ? unitVariant.Oc_p01_o04 : null,
                        unitVariant.Oc_p02_o01 != null ? unitVariant.Oc_p02_o01 : null,
                        unitVariant.Oc_p02_o02 != null ? unitVariant.Oc_p02_o02 : null,
                        unitVariant.Oc_p02_o03 != null ? unitVariant.Oc_p02_o03 : null,
                        unitVariant.Oc_p03_o01 != null ? unitVariant.Oc_p03_o01 : null,
                        unitVariant.Oc_p04_o01 != null ? unitVariant.Oc_p04_o01 : null,
                        joinedVariant?.Oc_p05_o01 != null ? joinedVariant.Oc_p05_o01 : null,
                        joinedVariant?.Oc_p05_o02 != null ? joinedVariant.Oc_p05_o02 : null,
                        joinedVariant?.Oc_p07_o01 != null ? joinedVariant.Oc_p07_o01 : null,
                        joinedVariant?.Oc_p12_o00 != null ? joinedVariant.Oc_p12_o00 : null,
                        joinedVariant?.Oc_p12_o01 != null ? joinedVariant.Oc_p12_o01 : null,
                        joinedVariant?.Oc_p12_o02 != null ? joinedVariant.Oc_p12_o02 : null,
                        joinedVariant?.Oc_p12_o03 != null ? joinedVariant.Oc_p12_o03 : null,
                        joinedVariant?.Oc_p12_o04 != null ? joinedVariant.Oc_p12_o04 : null,
                        joinedVariant?.Oc_p12_o05 != null ? joinedVariant.Oc_p12_o05 : null,
                        joinedVariant?.Oc_p13_o01 != null ? joinedVariant.Oc_p13_o01 : null,
                        joinedVariant?.Oc_p13_o02 != null ? joinedVariant.Oc_p13_o02 : null,
                        joinedVariant?.Oc_p13_o03 != null ? joinedVariant.Oc_p13_o03 : null,
                        joinedVariant?.Oc_p13_o04 != null ? joinedVariant.Oc_p13_o04 : null,
                        joinedVariant?.Oc_p14_o01 != null ? joinedVariant.Oc_p14_o01 : null,
                        joinedVariant?.Oc_p15_o01 != null ? joinedVariant.Oc_p15_o01 : null,
                        joinedVariant?.Oc_p15_o02 != null ? joinedVariant.Oc_p15_o02 : null,
                        unitVariant.SerieAlias,
                        unitVariant.AcousticParent,
                        unitVariant.GroupId,
                        -1,
                        unitVariant?.V_alternative != null ? unitVariant.V_alternative : default(string),
                        unitVariant?.VVS != null ? unitVariant.VVS: default(string),
                        unitVariant.Vmin,
                        unitVariant.Vmax,
                        unitVariant.Vmin_min,
                        unitVariant.Vmax_max,
                        unitVariant.Vmin_list,
                        unitVariant.Vmax_list,
                        unitVariant.Room_Lp,
                        unitVariant.Air_check,
                        unitVariant.Case_check,
                        unitVariant.Room_check,
                        double.NaN, double.NaN, double.NaN, double.NaN,

                        string.IsNullOrEmpty(unitVariant?.Construction) ? null : translationService.Translate(unitVariant.Construction),
                        string.IsNullOrEmpty(unitVariant.Size) ? null : unitVariant?.Size,
                        !string.IsNullOrEmpty(unitVariant.VDI6022) ? translationService.Translate(unitVariant?.VDI6022): null,
                        !string.IsNullOrEmpty(unitVariant.Upstream) ? translationService.Translate(unitVariant?.Upstream): null,

                        !string.IsNullOrEmpty(joinedVariant?.Medium) ? translationService.Translate(joinedVariant?.Medium) : null,
                        !string.IsNullOrEmpty(joinedVariant?.Actuator) ? translationService.Translate(joinedVariant?.Actuator) : null,
                        !string.IsNullOrEmpty(joinedVariant?.Analogue) ? translationService.Translate(joinedVariant?.Analogue) : null,
                        !string.IsNullOrEmpty(joinedVariant?.Digital) ? translationService.Translate(joinedVariant?.Digital) : null,
                        null,

                        unitVariant.Silencer_group_id,
                        unitVariant.Silencer_id,
                        unitVariant.Silencer_serie_id,
                        !string.IsNullOrEmpty(joinedVariant?.qvRangeGroup) ? translationService.Translate(joinedVariant?.qvRangeGroup) : null,

                        !string.IsNullOrEmpty(joinedVariant?.Transducer)? translationService.Translate(joinedVariant.Transducer) : null,
                        !string.IsNullOrEmpty(joinedVariant?.Characteristic) ? translationService.Translate(joinedVariant.Characteristic) : null,
                        !string.IsNullOrEmpty(joinedVariant?.EM_supply) ? translationService.Translate(joinedVariant.EM_supply) : null,
                        !string.IsNullOrEmpty(joinedVariant?.EM_comm) ? translationService.Translate(joinedVariant.EM_comm) : null,
                        !string.IsNullOrEmpty(joinedVariant?.EM_zero) ? translationService.Translate(joinedVariant.EM_zero) : null,
                        
                        unitVariant.Market != null?unitVariant.Market: default(string),
                        unitVariant.Unit_image2 != null? unitVariant.Unit_image2: null,
                        string.IsNullOrEmpty(unitVariant.Type2) ? "nope": unitVariant.Type2,
                        unitVariant.Oc2_p01_o01 != null ? unitVariant.Oc2_p01_o01 : null,
                        unitVariant.Oc2_p02_o01 != null ? unitVariant.Oc2_p02_o01 : null,
                        unitVariant.Oc2_p02_o02 != null ? unitVariant.Oc2_p02_o02 : null,
                        unitVariant.Oc2_p02_o03 != null ? unitVariant.Oc2_p02_o03 : null,
                        unitVariant.Oc2_p02_o04 != null ? unitVariant.Oc2_p02_o04 : null,
                        unitVariant.Oc2_p03_o01 != null ? unitVariant.Oc2_p03_o01 : null,
                        unitVariant.Oc2_p04_o01 != null ? unitVariant.Oc2_p04_o01 : null,
                        string.IsNullOrEmpty(unitVariant.Variant_image) ? string.Empty : unitVariant.Variant_image,
                        string.IsNullOrEmpty(unitVariant.Subposition_image) ? string.Empty : unitVariant.Subposition_image,
                        string.IsNullOrEmpty(unitVariant.Attachment) ? string.Empty : unitVariant.Attachment,
                        string.IsNullOrEmpty(unitVariant.Case_leakage) ? string.Empty : unitVariant.Case_leakage,
                        string.IsNullOrEmpty(unitVariant.Damper_leakage) ? string.Empty : unitVariant.Damper_leakage,
                        string.IsNullOrEmpty(unitVariant.Material) ? string.Empty : unitVariant.Material,
                        string.IsNullOrEmpty(unitVariant.Connection) ? string.Empty : unitVariant.Connection,
                        string.IsNullOrEmpty(unitVariant.Variant_oc_text1) ? string.Empty : unitVariant.Variant_oc_text1,
                        string.IsNullOrEmpty(joinedVariant?.Oc_text) ? string.Empty : joinedVariant.Oc_text,
                        string.IsNullOrEmpty(unitVariant.Unit_image) ? string.Empty : unitVariant.Unit_image,
                        string.IsNullOrEmpty(joinedVariant?.Attachment_image) ? string.Empty : joinedVariant.Attachment_image
                    );
                    // A criterion whose RelevantSignatures is null is skipped (treated as true).
                    // Otherwise the projected option value must be in the set. This is where the
                    // p05 to p15 choices from the filter finally narrow the variants.
                    return result;
                }).Where(item => 	(values0501.RelevantSignatures != null? values0501.RelevantSignatures.Contains(item.Oc_p05_o01): true) && 
			(values0502.RelevantSignatures != null? values0502.RelevantSignatures.Contains(item.Oc_p05_o02): true) && 
			(values0701.RelevantSignatures != null? values0701.RelevantSignatures.Contains(item.Oc_p07_o01): true) && 
			(values1200.RelevantSignatures != null? values1200.RelevantSignatures.Contains(item.Oc_p12_o00): true) && 
			(values1201.RelevantSignatures != null? values1201.RelevantSignatures.Contains(item.Oc_p12_o01): true) && 
			(values1203.RelevantSignatures != null? values1203.RelevantSignatures.Contains(item.Oc_p12_o03): true) && 
			(values1204.RelevantSignatures != null? values1204.RelevantSignatures.Contains(item.Oc_p12_o04): true) && 
			(values1205.RelevantSignatures != null? values1205.RelevantSignatures.Contains(item.Oc_p12_o05): true) && 
			(values1301.RelevantSignatures != null? values1301.RelevantSignatures.Contains(item.Oc_p13_o01): true) && 
			(values1303.RelevantSignatures != null? values1303.RelevantSignatures.Contains(item.Oc_p13_o03): true) && 
			(values1304.RelevantSignatures != null? values1304.RelevantSignatures.Contains(item.Oc_p13_o04): true) && 
			(values1401.RelevantSignatures != null? values1401.RelevantSignatures.Contains(item.Oc_p14_o01): true) && 
			(values1501.RelevantSignatures != null? values1501.RelevantSignatures.Contains(item.Oc_p15_o01): true) && 
			(values1502.RelevantSignatures != null? values1502.RelevantSignatures.Contains(item.Oc_p15_o02): true))
                .ToList();
        }

        /// <summary>
        /// A flat row shape that combines the type columns with the Oc2 control-component columns
        /// and the Vmin..Vmax range.
        /// </summary>
        private class ProductWizardSearch_1_Types_with_silencersAndControlUnit
        {
            public int Type_ID { get; set; }
            public string Type { get; set; }
            public string Alias { get; set; }
            public string Size { get; set; }
            public string Unit_type { get; set; }
            public string Product_name { get; set; }
            public string Family_code { get; set; }
            public string Oc_p01_o00 { get; set; }
            public string Oc_p01_o01 { get; set; }
            public string Oc_p02_o01 { get; set; }
            public string Oc_p02_o02 { get; set; }
            public string Oc_p02_o03 { get; set; }
            public int AcousticParent { get; set; }
            public string SerieAlias { get; set; }
            public double Vmin { get; set; }
            public double Vmax { get; set; }
            public string Oc2_p01_o01 { get; set; }
            public string Oc2_p02_o01 { get; set; }
            public string Oc2_p02_o02 { get; set; }
            public string Oc2_p02_o03 { get; set; }
            public string Oc2_p02_o04 { get; set; }
        }

        /// <summary>
        /// Translates an rsc file into multi language files.
        /// </summary>
        /// <param name="rscFile">Path to the input RSC file.</param>
        /// <param name="xlsxFile">Path to the output XLSX file.</param>
        public async Task TransferRscToExcel(string rscFile, string xlsxFile)
        {
            // Delegates the whole conversion to Transfer.Export and completes when that export
            // task completes.
            await Transfer.Export(rscFile, xlsxFile);
        }


        /// <summary>
        /// Produces two candidate ranges. The primary range combines the filter's Vmin, its Vmax
        /// and the lowest entry of ValueList. The alternative range spans the filter's Vmin and the
        /// highest entry of ValueList.
        /// </summary>
        private void GetVminVmax(ProductWizardFilter filter, out double vmax, out double vmin, out double vmax_alter, out double vmin_alter ,string contextFlow)
        {
            double sortValue;
            // The bounds are computed only when no contextFlow is given and filter.Vmax parses as
            // a double. Otherwise the wide default range in the else branch is used.
            if (contextFlow == null && double.TryParse(filter.Vmax,out sortValue))
            {
                 vmax = double.TryParse(filter.Vmax, out vmax) ? vmax : double.TryParse(filter.Vmax.Replace(".", ""), out vmax) ? vmax : Value.Max;
                 // If filter.Vmin fails to parse, the dots are removed and parsing is tried again.
                 // If both attempts fail, or Vmin is null, Value.Min (-10) is used.
                 vmin = double.TryParse(filter.Vmin, out vmin) ? vmin : double.TryParse(filter.Vmin?.Replace(".", ""), out vmin) ? vmin : Value.Min;
                // ValueList is split on space, comma, semicolon and tab. Any token that fails both
                // parse attempts, including the empty tokens produced by adjacent separators,
                // becomes 0, because a failed TryParse sets sortValue to 0. An empty ValueList
                // becomes the single value 0.
                var valuelist = string.IsNullOrEmpty(filter.ValueList) ? new double[] { 0 } : filter.ValueList.Split(new char[] { ' ', ',', ';', '\t' }).Select(name => double.TryParse(name,out sortValue) ? sortValue : double.TryParse(name.Replace(".", ""), out sortValue)? sortValue: sortValue).ToArray();
                // The largest entry of the list feeds the alternative range, and the smallest
                // feeds the primary range.
                var vmax_ = valuelist.Max();
                var vmin_ = valuelist.Min();
                // BothValues_alter copies the original vmax_ when it is created, so reassigning
                // vmax_ on the next lines does not change the alternative range.
                var BothValues = new double[] { vmax, vmin_ };
                var BothValues_alter = new double[] { vmax_, vmin };
                // Works out to max(vmax, lowest list value). Example: Vmax "500", Vmin "100",
                // ValueList "200;800" gives BothValues {500, 200}, so vmax stays 500.
                vmax = vmax > (vmax_ = BothValues.Max()) ? vmax : vmax_;
                // Works out to min(vmin, vmax, lowest list value). In the same example, min(100,
                // 500, 200) is 100. With an empty ValueList the list is {0}, so vmin becomes 0.
                vmin = vmin < (vmin_ = BothValues.Min()) ? vmin : vmin_;
                // In the example, BothValues_alter is {800, 100}, so the alternative range is
                // 100..800, while the primary range is 100..500.
                vmax_alter = BothValues_alter.Max();
                vmin_alter = BothValues_alter.Min();
            }
            else
            {
                // The default range sets both pairs to 0..Value.Max. In the queries, this keeps
                // only rows whose Vmin is at most 0 and whose Vmax is at least Value.Max.
                vmin = 0;
                vmax = Value.Max;
                vmin_alter = 0;
                vmax_alter = Value.Max;
            }
        }
        /// <summary>
        /// Range for sorting the grids results
        /// </summary>
        private static class Value
        {
            /// <summary>
            /// The integer literal is converted to double when returned. It serves as the upper
            /// default bound in GetVminVmax, and Min serves as the fallback when Vmin cannot be
            /// parsed.
            /// </summary>
            public static double Max => 9999999999999999999;
            public static double Min => -10;

        }
    }
}
