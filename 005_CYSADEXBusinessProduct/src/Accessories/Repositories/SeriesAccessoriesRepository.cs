/*
 * Provides the accessory group definitions for a product series by merging two sources: a fixed
 * in-memory table that pairs series ids with definition GUIDs, and definitions stored in the
 * database. A lookup by series reads both sources. Each in-memory GUID is resolved through the
 * definitions repository into a group built for that series, and both lists then go through a
 * two-level merge. The group level keeps every database group, pairs it with any memory group that
 * has the same Id, and appends the memory groups the database lacks. The accessory level copies
 * database accessories and, for each behavior delegate, compiles the database expression when one
 * is present or falls back to the matching memory delegate.
 */
using CYSADEX.Business.Product.NCalc;
using CYSADEX.Core.Extensions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using Unity;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace CYSADEX.Business.Product.Accessories.Repositories
{
    /// <summary>
    /// Implements the mixed repository contract. Nothing in the class changes its fields after
    /// construction, so results depend only on the injected repositories and the series id passed
    /// in.
    /// </summary>
    public class SeriesAccessoriesRepository : ISeriesAccessoriesMixedRepository
    {
        /// <summary>
        /// Turns a definition GUID from the in-memory table into a factory that takes a series id
        /// and returns the group definition for that series.
        /// </summary>
        private readonly IAccessoryGroupDefinitionsRepository _definitionsRepository;
        /// <summary>
        /// Database side. It supplies both the existence check and the persisted group entities,
        /// whose accessories are reached through a link entity.
        /// </summary>
        private readonly ISeriesAccessoriesRepository _seriesAccessoriesDbRepository;
        /// <summary>
        /// Compiles a GetEnumerator expression string from the database into a delegate. It is
        /// called once per merged accessory whose string is not blank.
        /// </summary>
        private readonly IAccessoryEnumeratorFactory _accessoryEnumeratorFactory;

        // Key: Series ID, Value: Accessory Definition
        private readonly List<(int SeriesId, Guid DefinitionId)> _knownSeriesAccessoryDefinitions = new List<(int seriesId, Guid definitionId)>()
        {
            // CHM
            (KnownSeries.CHM_2014, Guid.Parse("1FBAE409-9B83-4D89-9C7C-FBC0600D6A9B")),
            (KnownSeries.CHM_2014, Guid.Parse("4AE7A8CC-0103-4102-BB0F-CB1B11885BB9")),
            // DLQL
            (KnownSeries.DLQL_2014, Guid.Parse("AFE1195F-D19E-4C19-BABA-3D2E57FF9E60")),
            // EK/JZ
            (KnownSeries.EK_JZ_2014, Guid.Parse("86528AEF-C50E-42AB-8873-77134BB16A94")),
            // FK
            (KnownSeries.FK_EU_2014, Guid.Parse("8DC855EA-3C5F-427A-B4E8-C4EFE4A6BCE7")),
            // FKS
            (KnownSeries.FKS_EU_2014, Guid.Parse("8DC855EA-3C5F-427A-B4E8-C4EFE4A6BCE7")),
            // FKR
            (KnownSeries.FKR_EU_2014, Guid.Parse("8DC855EA-3C5F-427A-B4E8-C4EFE4A6BCE7")),
            // FKRS
            (KnownSeries.FKRS_EU_2014, Guid.Parse("8DC855EA-3C5F-427A-B4E8-C4EFE4A6BCE7")),
            // EK
            (KnownSeries.EK_EU_2014, Guid.Parse("86528AEF-C50E-42AB-8873-77134BB16A94")),
            // FKUe
            (KnownSeries.FK_EU_Transfer_2014, Guid.Parse("8DC855EA-3C5F-427A-B4E8-C4EFE4A6BCE7")),
            // FKSUe
            (KnownSeries.FKS_EU_Transfer_2014, Guid.Parse("8DC855EA-3C5F-427A-B4E8-C4EFE4A6BCE7")),
            // FK2
            (KnownSeries.FK2_EU_2014, Guid.Parse("8DC855EA-3C5F-427A-B4E8-C4EFE4A6BCE7")),
            //FKA2
            (KnownSeries.FKA2_EU_2014, Guid.Parse("8DC855EA-3C5F-427A-B4E8-C4EFE4A6BCE7")),
            // KU K30
            (KnownSeries.KU_K30_2014, Guid.Parse("7662B274-9F63-4E3A-989F-5246E4816F62")),
            (KnownSeries.KU_K30_2014, Guid.Parse("8DC855EA-3C5F-427A-B4E8-C4EFE4A6BCE7")),
            // EK2
            (KnownSeries.EK2_EU_2014, Guid.Parse("86528AEF-C50E-42AB-8873-77134BB16A94")),
            // FKRS Airtran
            (KnownSeries.FKRS_EU_AirTran_2014, Guid.Parse("8DC855EA-3C5F-427A-B4E8-C4EFE4A6BCE7")),
            // FK2Ue
            (KnownSeries.FK2_EU_Transfer_2014, Guid.Parse("8DC855EA-3C5F-427A-B4E8-C4EFE4A6BCE7")),
            // EK/JS
            (KnownSeries.EK_JS_2014, Guid.Parse("86528AEF-C50E-42AB-8873-77134BB16A94")),
            // TVR Lab
            (KnownSeries.TVR_Lab_2014, Guid.Parse("E722F547-F8EE-47D6-9646-0DF5B3FC609B")),
            (KnownSeries.TVR_Lab_2014, Guid.Parse("5739FA01-D2FA-471B-8B43-EB0D54059439")),
            (KnownSeries.TVR_Lab_2014, Guid.Parse("CA63DFDB-37FA-408C-B006-AEC5D714E0C0")),
            // TVLK Lab
            (KnownSeries.TVLK_Lab_2014, Guid.Parse("E722F547-F8EE-47D6-9646-0DF5B3FC609B")),
            (KnownSeries.TVLK_Lab_2014, Guid.Parse("5739FA01-D2FA-471B-8B43-EB0D54059439")),
            (KnownSeries.TVLK_Lab_2014, Guid.Parse("CA63DFDB-37FA-408C-B006-AEC5D714E0C0")),
            // TVRK Lab
            (KnownSeries.TVRK_Lab_2014, Guid.Parse("E722F547-F8EE-47D6-9646-0DF5B3FC609B")),
            (KnownSeries.TVRK_Lab_2014, Guid.Parse("5739FA01-D2FA-471B-8B43-EB0D54059439")),
            (KnownSeries.TVRK_Lab_2014, Guid.Parse("CA63DFDB-37FA-408C-B006-AEC5D714E0C0")),
            // TVJ Lab
            (KnownSeries.TVJ_Lab_2014, Guid.Parse("E722F547-F8EE-47D6-9646-0DF5B3FC609B")),
            (KnownSeries.TVJ_Lab_2014, Guid.Parse("5739FA01-D2FA-471B-8B43-EB0D54059439")),
            (KnownSeries.TVJ_Lab_2014, Guid.Parse("CA63DFDB-37FA-408C-B006-AEC5D714E0C0")),
            // TVT Lab
            (KnownSeries.TVT_Lab_2014, Guid.Parse("E722F547-F8EE-47D6-9646-0DF5B3FC609B")),
            (KnownSeries.TVT_Lab_2014, Guid.Parse("5739FA01-D2FA-471B-8B43-EB0D54059439")),
            (KnownSeries.TVT_Lab_2014, Guid.Parse("CA63DFDB-37FA-408C-B006-AEC5D714E0C0")),
            // TVA Lab
            (KnownSeries.TVA_Lab_2014, Guid.Parse("E722F547-F8EE-47D6-9646-0DF5B3FC609B")),
            (KnownSeries.TVA_Lab_2014, Guid.Parse("5739FA01-D2FA-471B-8B43-EB0D54059439")),
            (KnownSeries.TVA_Lab_2014, Guid.Parse("CA63DFDB-37FA-408C-B006-AEC5D714E0C0")),
            // TVZ Lab
            (KnownSeries.TVZ_Lab_2014, Guid.Parse("E722F547-F8EE-47D6-9646-0DF5B3FC609B")),
            (KnownSeries.TVZ_Lab_2014, Guid.Parse("5739FA01-D2FA-471B-8B43-EB0D54059439")),
            (KnownSeries.TVZ_Lab_2014, Guid.Parse("CA63DFDB-37FA-408C-B006-AEC5D714E0C0")),
            // TA Silenzio Lab
            (KnownSeries.TA_Silenzio_Lab_2014, Guid.Parse("E722F547-F8EE-47D6-9646-0DF5B3FC609B")),
            (KnownSeries.TA_Silenzio_Lab_2014, Guid.Parse("5739FA01-D2FA-471B-8B43-EB0D54059439")),
            (KnownSeries.TA_Silenzio_Lab_2014, Guid.Parse("CA63DFDB-37FA-408C-B006-AEC5D714E0C0")),
            // TZ Silenzio Lab
            (KnownSeries.TZ_Silenzio_Lab_2014, Guid.Parse("E722F547-F8EE-47D6-9646-0DF5B3FC609B")),
            (KnownSeries.TZ_Silenzio_Lab_2014, Guid.Parse("5739FA01-D2FA-471B-8B43-EB0D54059439")),
            (KnownSeries.TZ_Silenzio_Lab_2014, Guid.Parse("CA63DFDB-37FA-408C-B006-AEC5D714E0C0")),
            // VMLK Lab
            (KnownSeries.VMLK_Lab_2014, Guid.Parse("E722F547-F8EE-47D6-9646-0DF5B3FC609B")),
            (KnownSeries.VMLK_Lab_2014, Guid.Parse("5739FA01-D2FA-471B-8B43-EB0D54059439")),
            (KnownSeries.VMLK_Lab_2014, Guid.Parse("CA63DFDB-37FA-408C-B006-AEC5D714E0C0")),
            // TVR Vari
            (KnownSeries.TVR_Vari_2014, Guid.Parse("8A8C9101-40EE-4A61-80C7-B3F0511054FC")),
            (KnownSeries.TVR_Vari_2014, Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28")),
            // TVJ Vari
            (KnownSeries.TVJ_Vari_2014, Guid.Parse("8A8C9101-40EE-4A61-80C7-B3F0511054FC")),
            (KnownSeries.TVJ_Vari_2014, Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28")),
            // TVT Vari
            (KnownSeries.TVT_Vari_2014, Guid.Parse("8A8C9101-40EE-4A61-80C7-B3F0511054FC")),
            (KnownSeries.TVT_Vari_2014, Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28")),
            // TA Silenzio Vari
            (KnownSeries.TA_Silenzio_2014, Guid.Parse("8A8C9101-40EE-4A61-80C7-B3F0511054FC")),
            (KnownSeries.TA_Silenzio_2014, Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28")),
            // TZ Silenzio Vari
            (KnownSeries.TZ_Silenzio_2014, Guid.Parse("8A8C9101-40EE-4A61-80C7-B3F0511054FC")),
            (KnownSeries.TZ_Silenzio_2014, Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28")),
            // TVZ Vari
            (KnownSeries.TVZ_Vari_2014, Guid.Parse("8A8C9101-40EE-4A61-80C7-B3F0511054FC")),
            (KnownSeries.TVZ_Vari_2014, Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28")),
            // TVA Vari
            (KnownSeries.TVA_Vari_2014, Guid.Parse("8A8C9101-40EE-4A61-80C7-B3F0511054FC")),
            (KnownSeries.TVA_Vari_2014, Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28")),
            // TVRK Vari
            (KnownSeries.TVRK_Vari_2014, Guid.Parse("8A8C9101-40EE-4A61-80C7-B3F0511054FC")),
            (KnownSeries.TVRK_Vari_2014, Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28")),
            // TVE_Q Vari
            (KnownSeries.TVE_Q_Vari_2014, Guid.Parse("8A8C9101-40EE-4A61-80C7-B3F0511054FC")),
            (KnownSeries.TVE_Q_Vari_2014, Guid.Parse("B8FE526B-CAEB-4171-AD1D-EAEAD2F5CF28")),
            // TVJ Vari
            (KnownSeries.TVJ_Vari_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TVT Vari
            (KnownSeries.TVT_Vari_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // EN
            (KnownSeries.EN_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // EN_Ex
            (KnownSeries.EN_Ex_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TVJ Lab
            (KnownSeries.TVJ_Lab_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TVT Lab
            (KnownSeries.TVT_Lab_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TVE_Q Vari
            (KnownSeries.TVE_Q_Vari_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TA_Silenzio Vari
            (KnownSeries.TA_Silenzio_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TVA Vari
            (KnownSeries.TVA_Vari_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TVZ Vari
            (KnownSeries.TVZ_Vari_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TZ_Silenzio Vari
            (KnownSeries.TZ_Silenzio_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TVA Lab
            (KnownSeries.TVA_Lab_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TVZ Lab
            (KnownSeries.TVZ_Lab_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TA Silenzio Lab
            (KnownSeries.TA_Silenzio_Lab_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TZ Silenzio Lab
            (KnownSeries.TZ_Silenzio_Lab_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // TVM Vari
            (KnownSeries.TVM_Vari_2014, Guid.Parse("3BDA66F8-39B6-4503-85BD-E841615E1EA9")),
            // LVC Vari
            (KnownSeries.LVC_Vari_2014, Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")),
            // RN
            (KnownSeries.RN_2014, Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")),
            // RN_Ex
            (KnownSeries.RN_Ex_2014, Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")),
            // TVR_Vari
            (KnownSeries.TVR_Vari_2014, Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")),
            // TVR_Ex_Vari
            (KnownSeries.TVR_Ex_Vari_2014, Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")),
            // VFC_Vari
            (KnownSeries.VFC_Vari_2014, Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")),
            // TVE_Vari
            (KnownSeries.TVE_Vari_2014, Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")),
            // TVR_Lab
            (KnownSeries.TVR_Lab_2014, Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")),
            // TVLK_Vari
            (KnownSeries.TVLK_Vari_2014, Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")),
            // TVRK_Vari
            (KnownSeries.TVRK_Vari_2014, Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")),
            // TVLK_Lab
            (KnownSeries.TVLK_Lab_2014, Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")),
            // TVRK_Lab
            (KnownSeries.TVRK_Lab_2014, Guid.Parse("df7a25ae-432c-4b18-823f-da43720489d8")),
            // SDW
            (KnownSeries.SDW_2014, Guid.Parse("d7fdf355-6ecb-4ff6-801d-af33270dd9d6")),
            // SchoolAir_S
            (KnownSeries.SCHOOLAIR_S_2014, Guid.Parse("0ffb6394-d5a8-4be7-9cc1-d4214c7585e0")),
            // TSD
            (KnownSeries.TSD_2014, Guid.Parse("f33f8cf0-7f05-4f12-b7cc-1bd978ec3cdf")),
            #region TFP			
            (KnownSeries.TFM_2014, Guid.Parse("60A36346-C96D-4648-B1A1-7A35A4E6D865")),
            (KnownSeries.TFC_2014, Guid.Parse("60A36346-C96D-4648-B1A1-7A35A4E6D865")),
            (KnownSeries.TFC_NE_2014, Guid.Parse("60A36346-C96D-4648-B1A1-7A35A4E6D865")),
            (KnownSeries.TFW_2014, Guid.Parse("60A36346-C96D-4648-B1A1-7A35A4E6D865")),
            (KnownSeries.TFP_2014, Guid.Parse("60A36346-C96D-4648-B1A1-7A35A4E6D865")),
            (KnownSeries.TFEA_2014, Guid.Parse("60A36346-C96D-4648-B1A1-7A35A4E6D865")),
            #endregion
            #region KSF		
            (KnownSeries.KSFSSP_2014, Guid.Parse("4FCDFB69-F645-4D30-81E3-089AB6A3B88C")),
            (KnownSeries.KSFS_2014, Guid.Parse("4FCDFB69-F645-4D30-81E3-089AB6A3B88C")),
            (KnownSeries.KSF_2014, Guid.Parse("4FCDFB69-F645-4D30-81E3-089AB6A3B88C")),
            #endregion
            #region KSF IEC		
            (KnownSeries.KSFSSP_2014, Guid.Parse("34960EEC-dFA3-4641-B923-580D7E24E592")),
            (KnownSeries.KSFS_2014, Guid.Parse("34960EEC-dFA3-4641-B923-580D7E24E592")),
            #endregion
            #region DRx		
            // DRx
            (KnownSeries.DR30_2014, Guid.Parse("6582a3af-5ee6-4d28-aa72-e38d52035412")),
            // DR30
            (KnownSeries.DR30_2014, Guid.Parse("4e59353c-fdc5-4039-830d-aac04a556f0d")),
            // DGx
            (KnownSeries.DGx_2014, Guid.Parse("5b0a95c1-fc8d-45d9-9681-257e24e081b6")),
            #endregion
            // X57|X78 VALVE ACC
            (KnownSeries.X_VALVE_2014, Guid.Parse("D607B876-A2DE-4B4B-BCDE-7E8E19462FDD")),
        };

        /// <summary>
        /// Dependencies are stored as given, and nothing is queried until a public method is
        /// called.
        /// </summary>
        public SeriesAccessoriesRepository(IAccessoryGroupDefinitionsRepository definitionsRepository, ISeriesAccessoriesRepository seriesAccessoriesDbRepository, IAccessoryEnumeratorFactory accessoryEnumeratorFactory)
        {
            _definitionsRepository = definitionsRepository;
            _seriesAccessoriesDbRepository = seriesAccessoriesDbRepository;
            _accessoryEnumeratorFactory = accessoryEnumeratorFactory;
        }

        /// <summary>
        /// Returns true when the series appears in the in-memory table or, failing that, in the
        /// database.
        /// </summary>
        public bool ExistsDefinitionForSeries(int seriesId)
        {
            // The || short-circuits, so a series present in the in-memory table never causes a
            // database query. For example, KSF_2014 is found in memory, while a series absent from
            // the table depends entirely on the database answer.
            return ExistsInMemory(seriesId) || ExistsInDb(seriesId);
        }

        private bool ExistsInDb(int seriesId)
        {
            // Delegates to the database repository's own method of the same name.
            return _seriesAccessoriesDbRepository.ExistsDefinitionForSeries(seriesId);
        }

        private bool ExistsInMemory(int seriesId)
        {
            // A linear scan of the table. A series listed several times, such as TVR_Lab_2014 with
            // four GUIDs, still just answers true.
            return _knownSeriesAccessoryDefinitions.Any(x => x.SeriesId == seriesId);
        }

        /// <summary>
        /// Returns the merged groups for one series: database groups come first, in database order,
        /// followed by in-memory groups whose Id the database does not contain. If the database
        /// returns null, only the in-memory groups are returned.
        /// </summary>
        public IEnumerable<AccessoryGroupDefinition> GetAccessoryGroupDefinitionsBySeries(int seriesId)
        {
            // May be null; the merge substitutes an empty array in that case.
            var accessoryDefinitionsFromDb = _seriesAccessoriesDbRepository.GetAccessoryGroupDefinitionsBySeries(seriesId);

            // The query is deferred and not materialized, so every enumeration during the merge
            // re-runs the table filter and calls the definitions repository and the returned
            // factory again, producing fresh group objects each time. For a series with three
            // table entries, each pass yields three groups.
            var accessoryDefinitionsFromMemory = _knownSeriesAccessoryDefinitions
                .Where(x => x.SeriesId == seriesId)
                .Select(kv => _definitionsRepository
                    .GetAccessoryGroupDefinition(kv.DefinitionId)(seriesId));

            // The series id is passed down so that every accessory built from database data
            // records this series as its parent.
            return SynchronizeDefinitions(seriesId,
                accessoryDefinitionsFromDb,
                accessoryDefinitionsFromMemory);
        }

        #region Synchronize AccessoryGroupDefinition (DB enriched with Memory)
        /// <summary>
        /// Group-level merge: a left outer join from database groups to memory groups on Id,
        /// followed by the memory-only remainder. Example: database groups {A, B} and memory groups
        /// {B, C} yield A with database accessories only, B with database accessories enriched from
        /// memory B's accessories, and C unchanged.
        /// </summary>
        private IEnumerable<AccessoryGroupDefinition> SynchronizeDefinitions(int parentSeriesId, IEnumerable<Data.Models.AccessoryGroupDefinition> definitionsFromDb, IEnumerable<AccessoryGroupDefinition> definitionsFromMemory)
        {
            // Replacing null with an empty array keeps GroupJoin and the later Any check from
            // failing when the database result is missing.
            var persistedDefinitions = definitionsFromDb ?? Array.Empty<Data.Models.AccessoryGroupDefinition>();

            // DefaultIfEmpty makes gdm null for a database group with no memory match, so the
            // accessory merge receives null and uses database data alone. If several memory groups
            // share one database group's Id, one output group is produced per match. Id, Title and
            // LockWhenSubposition always come from the database row. ToList materializes the
            // joined part, while the appended memory-only part stays lazy and checks each memory
            // group against every persisted group.
            return persistedDefinitions
                .GroupJoin(
                    definitionsFromMemory,
                    agdb => agdb.Id,
                    agm => agm.Id,
                    (agd, agm) => (agd, agm))
                .SelectMany(x => x.agm.DefaultIfEmpty(), (both, gdm) => new AccessoryGroupDefinition(both.agd.Id, both.agd.Title, both.agd.LockWhenSubposition)
                {
                    Accessories = SynchronizeDefinitions(
                        parentSeriesId,
                        both.agd.AccessoryDefinitions.Select(agdad => agdad.AccessoryDefinition).ToList(),
                        gdm?.Accessories)
                })
                .ToList()
                .Concat(definitionsFromMemory.Where(dfm => !persistedDefinitions.Any(pd => pd.Id == dfm.Id)));
        }
        
        /// <summary>
        /// Accessory-level merge for one group, with three cases: no memory group matched, the
        /// database group has no accessories, or both sides have data. In the last case, database
        /// accessories are left-joined to memory accessories on Id, and memory accessories with no
        /// database counterpart are not included.
        /// </summary>
        private List<AccessoryDefinition> SynchronizeDefinitions(int parentSeriesId, List<Data.Models.AccessoryDefinition> dbAccessoryDefinitions, List<AccessoryDefinition> definitionsFromMemory)
        {
            // A null memory list means the group exists only in the database, so accessories are
            // copied without any delegates assigned here.
            if (definitionsFromMemory is null)
            {
                // Each copy takes Id, Title, ChildSeriesId and ChildSeriesAlias from the database
                // row, and the series being queried as its parent.
                return dbAccessoryDefinitions
                    .Select(ad => new AccessoryDefinition(ad.Id, ad.Title, parentSeriesId, ad.ChildSeriesId, ad.ChildSeriesAlias))
                    .ToList();
            }
            // Emptiness is decided by the IsEmpty extension from the core extensions namespace.
            if (dbAccessoryDefinitions.IsEmpty())
            {
                // The memory list is returned as the same instance, not a copy, so database-side
                // expressions play no part for this group.
                return definitionsFromMemory;
            }
            // For each database accessory, the matching memory accessory (or null) is the fallback
            // source for every delegate. Several memory matches for one Id yield several outputs.
            return dbAccessoryDefinitions
                .GroupJoin(
                    definitionsFromMemory,
                    ad => ad.Id,
                    ad => ad.Id,
                    (dbDefinition, memDefinition) => (dbDefinition, memDefinition))
                .SelectMany(
                    x => x.memDefinition.DefaultIfEmpty(),
                    (joined, mem) =>
                    {
                        // Each delegate is chosen independently: a non-blank database expression
                        // string wins, otherwise the memory delegate is used, and with no memory
                        // match the property is null. For example, a database row with only
                        // Condition set and a memory match gets the database condition but the
                        // memory AdaptOrdercode, GetEnumerator, GetQuantityFactor,
                        // SynchronizeOrdercode and SynchronizeProduct.
                        var newDefinition = new AccessoryDefinition(joined.dbDefinition.Id, joined.dbDefinition.Title, parentSeriesId, joined.dbDefinition.ChildSeriesId, joined.dbDefinition.ChildSeriesAlias)
                        {
                            AdaptOrdercode = !string.IsNullOrWhiteSpace(joined.dbDefinition.AdaptOrdercode) ? (childOc, selectedOc) =>
                            {
                                // No product is available to this delegate, so the translating
                                // service is resolved from the global service locator on each
                                // call. A new helper is also constructed on every call.
                                var expressionHelper =
                                    new ExpressionHelper(joined.dbDefinition.AdaptOrdercode, CommonServiceLocator.ServiceLocator.Current.GetInstance<CYSADEX.Core.ITranslatingService>());

                                // Arguments are passed as the selected order code first and the
                                // child order code second, the reverse of the delegate's own
                                // parameter order.
                                expressionHelper.EvaluateWithOrderCode(selectedOc, childOc);
                            } : mem?.AdaptOrdercode,
                            Conditon = !string.IsNullOrWhiteSpace(joined.dbDefinition.Condition) ? (product) =>
                            {
                                // Uses the evaluated product's own translation service, with a new
                                // helper built for each evaluation.
                                var expressionHelper = new ExpressionHelper(
                                    joined.dbDefinition.Condition,
                                    product.TranslationService);

                                // The expression result is converted to bool under the invariant
                                // culture. A string result must read True or False, ignoring case,
                                // and a numeric result is true for any non-zero value.
                                return expressionHelper.EvaluateIConvertible(product).ToBoolean(CultureInfo.InvariantCulture);
                            } : mem?.Conditon,
                            GetEnumerator = !string.IsNullOrWhiteSpace(joined.dbDefinition.GetEnumerator) ?
                            _accessoryEnumeratorFactory.BuildGetEnumeratorFunction(joined.dbDefinition.GetEnumerator)
                            : mem?.GetEnumerator,
                            GetQuantityFactor = !string.IsNullOrWhiteSpace(joined.dbDefinition.GetQuantityFactor) ?
                            (product) => new ExpressionHelper(joined.dbDefinition.GetQuantityFactor, product.TranslationService)
                                 .EvaluateIConvertible(product)
                                 .ToInt16(CultureInfo.InvariantCulture)
                            : mem?.GetQuantityFactor,
                            SynchronizeOrdercode = !string.IsNullOrWhiteSpace(joined.dbDefinition.SynchronizeOrdercode) ? (parentProduct, childOrderCode) =>
                            {
                                // Evaluates the database expression against the parent product and
                                // the child order code, using the parent's translation service.
                                var expressionHelper =
                                    new ExpressionHelper(joined.dbDefinition.SynchronizeOrdercode, parentProduct.TranslationService);

                                // This delegate returns no value; its effect lies in what the
                                // helper does with the two arguments.
                                expressionHelper.EvaluateWithChild(parentProduct, childOrderCode);
                            } : mem?.SynchronizeOrdercode,
                            SynchronizeProduct = !string.IsNullOrWhiteSpace(joined.dbDefinition.SynchronizeProduct) ? (parentProduct, childProduct) =>
                            {
                                // Same pattern as the order-code delegate, except that the second
                                // argument is the child product rather than its order code.
                                var expressionHelper =
                                    new ExpressionHelper(joined.dbDefinition.SynchronizeProduct, parentProduct.TranslationService);

                                // EvaluateWithChild is called here with a product as its second
                                // argument, so it accepts both an order code and a product in that
                                // position.
                                expressionHelper.EvaluateWithChild(parentProduct, childProduct);
                            } : mem?.SynchronizeProduct
                        };

                        // Only GetEnumerator was built eagerly, once, through the factory when
                        // this definition was created. The other database-driven delegates build
                        // their helper on each invocation and keep a reference to the database
                        // row. GetQuantityFactor converts its result to Int16 under the invariant
                        // culture, so a double result of 2.5 becomes 2 and 3.5 becomes 4, rounding
                        // half to even.
                        return newDefinition;
                    })
                .ToList();
        }
        #endregion Synchronize AccessoryGroupDefinition (DB enriched with Memory)
    }
}
