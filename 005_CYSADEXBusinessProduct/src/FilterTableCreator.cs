/*
 * Lists the filter rows that fit a parent product configuration by writing each row, one at a
 * time, into a single shared order code. The constructor snapshots the order code's state and
 * builds an AND condition from the parent's series id and selected options. It then queries the
 * legacy particulate/diffuser repository and keeps only certain filter classes, depending on both
 * the child and the parent series. Each MoveNext first restores the snapshot and then applies the
 * next row's class, construction and dimensions. Current always returns that same instance, so
 * callers must read it before advancing.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using CommonServiceLocator;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.IState;
using CYSADEX.Core.Service;
using DataConditions = CYSADEX.Data.DataConditions;

namespace CYSADEX.Business.Product
{
    /// <summary>
    /// Acts as an enumerator over one IOrderCode object whose options are rewritten per row, rather
    /// than over a set of distinct order codes.
    /// </summary>
    internal class FilterTableCreator : IEnumerator<IOrderCode>
    {
        /// <summary>
        /// Snapshot taken before any row is applied; MoveNext restores it before each row so
        /// options set for one row do not carry over into the next.
        /// </summary>
        IOrdercodeState _initialState;
        IOrderCode _ordercode;
        /// <summary>
        /// Rows that passed both the repository condition and the class filter, materialised once
        /// in the constructor.
        /// </summary>
        private readonly List<CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy> _data;
        /// <summary>
        /// Position of the row currently applied to _ordercode; -1 means no row yet.
        /// </summary>
        int _dataIndex;
        internal FilterTableCreator(IOrderCode ordercode, IOrderCode parentOrdercode)
        {
            // Captured here, before any SetCurrent call, so it reflects the order code exactly as
            // the caller passed it in.
            _initialState = ServiceLocator.Current.GetInstance<IOCService>().GetState(ordercode, null);
            _ordercode = ordercode;

            // Stays null when the parent's SerieId matches none of the cases below.
            DataConditions.Interfaces.IWhereCondition condition = null;

            // Each case turns the parent's current presentations into equality tests, and each one
            // also requires Spigot to equal the child's SerieAlias.
            switch (parentOrdercode.SerieId)
            {
                case 1228:
                    // The variable suffixes do not follow the references read: the Variant3 value
                    // comes from option 01/06 and the Diffuser value from 01/04.
                    string parentOrdercode_02_01 = parentOrdercode.GetOptionByReference("01","01").CurrentPresentation;
                    string parentOrdercode_02_02 = parentOrdercode.GetOptionByReference("01", "02").CurrentPresentation;
                    string parentOrdercode_02_04 = parentOrdercode.GetOptionByReference("01", "06").CurrentPresentation;
                    string parentOrdercode_02_05 = parentOrdercode.GetOptionByReference("01", "04").CurrentPresentation;

                    string parentOrdercode_03_01 = parentOrdercode.GetOptionByReference("02","01").CurrentPresentation;
                    string parentOrdercode_03_02 = parentOrdercode.GetOptionByReference("02", "02").CurrentPresentation;

                    // All eight equalities must hold, with Type matched against the parent's
                    // SerieAlias.
                    condition = new AndCondition(
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Type, parentOrdercode.SerieAlias),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Variant1, parentOrdercode_02_01),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Variant2, parentOrdercode_02_02),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Variant3, parentOrdercode_02_04),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Diffuser, parentOrdercode_02_05),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.DiffuserNominalSize, parentOrdercode_03_01),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Spigot, ordercode.SerieAlias),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.CasingHeight, parentOrdercode_03_02));
                    break;

                // Reads the same option references as the case above, but Type is compared with
                // the literal "TFC" instead of the parent's alias.
                case 1918:
                    string ParentOrdercode_M2 = parentOrdercode.GetOptionByReference("01", "01").CurrentPresentation;
                    string ParentOrdercode_M3 = parentOrdercode.GetOptionByReference("01", "02").CurrentPresentation;
                    string ParentOrdercode_M5 = parentOrdercode.GetOptionByReference("01", "06").CurrentPresentation;
                    string ParentOrdercode_M6 = parentOrdercode.GetOptionByReference("01", "04").CurrentPresentation;

                    string ParentOrdercode_M7 = parentOrdercode.GetOptionByReference("02", "01").CurrentPresentation;
                    string ParentOrdercode_M9 = parentOrdercode.GetOptionByReference("02", "02").CurrentPresentation;

                    condition = new AndCondition(
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Type, "TFC"),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Variant1, ParentOrdercode_M2),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Variant2, ParentOrdercode_M3),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Variant3, ParentOrdercode_M5),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Diffuser, ParentOrdercode_M6),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.DiffuserNominalSize, ParentOrdercode_M7),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Spigot, ordercode.SerieAlias),
                                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.CasingHeight, ParentOrdercode_M9));
                    break;
                case 1229:
                    // This series reads options through GetPart/GetOption rather than
                    // GetOptionByReference.
                    string ParentOrdercode_M6_1229 = parentOrdercode.GetPart("01").GetOption("04").CurrentPresentation;
                    // The nominal size is built as width "x" height, so presentations "600" and
                    // "300" give "600x300".
                    string ParentOrdercode_M7_1229 = parentOrdercode.GetOptionByReference("02", "01").CurrentPresentation + "x" + parentOrdercode.GetOptionByReference("02", "02").CurrentPresentation;

                    ParentOrdercode_M6_1229 = parentOrdercode.GetPart("01").GetOption("04").CurrentPresentation;
                    // Int32.Parse throws a FormatException when the presentation is not an
                    // integer, so the whole constructor fails for such a parent.
                    int ParentOrdercode_M8_1229 = Int32.Parse(parentOrdercode.GetPart("02").GetOption("03").CurrentPresentation);

                    condition = new AndCondition(
                       new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Type, parentOrdercode.SerieAlias),
                       new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Diffuser, ParentOrdercode_M6_1229),
                       new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.DiffuserNominalSize, ParentOrdercode_M7_1229),
                       new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Medium, ParentOrdercode_M8_1229),
                       new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Spigot, ordercode.SerieAlias));
                     break;
                // Only Type, nominal size and spigot constrain this series; no variant, diffuser
                // or casing columns are used.
                case 1230:
                    string ParentOrdercode_M7_1230 = parentOrdercode.GetPart("02").GetOption("01").CurrentPresentation;
                    condition = new AndCondition(
                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Type, parentOrdercode.SerieAlias),
                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.DiffuserNominalSize, ParentOrdercode_M7_1230),
                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Spigot, ordercode.SerieAlias));
                    break;
                case 1189:
                    string ParentOrdercode_M7_1189 = parentOrdercode.GetPart("02").GetOption("02").CurrentPresentation;
                    condition = new AndCondition(
                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Type, parentOrdercode.SerieAlias),
                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.DiffuserNominalSize, ParentOrdercode_M7_1189),
                        new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Spigot, ordercode.SerieAlias));
                    break;
                // Filters on Type, nominal size, spigot and casing height only.
                case 1817:
                    string ParentOrdercode_02_01_HFCR = parentOrdercode.GetOptionByReference("01", "01").CurrentPresentation;
                    string ParentOrdercode_03_01_HFCR = parentOrdercode.GetOptionByReference("02", "01").CurrentPresentation;
                    string ParentOrdercode_03_02_HFCR = parentOrdercode.GetOptionByReference("02", "02").CurrentPresentation;

                    condition = new AndCondition(
                                     new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Type, parentOrdercode.SerieAlias),
                                    new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.DiffuserNominalSize, ParentOrdercode_03_01_HFCR),
                                    new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.Spigot, ordercode.SerieAlias),
                                    new DataConditions.Implementations.EqualCondition(CYSADEX.Data.Models.Particulate_Diffusers_DataLegacy.Column.CasingHeight, ParentOrdercode_03_02_HFCR));
                    break;

            }

            // The class filter depends on both series. With child "MFPCR-2014", rows pass
            // unfiltered for the five listed parents and only as "H14" otherwise. For other
            // children, 1817/1228 pass unfiltered, 1918 keeps "H13"/"H14", and the rest keep
            // "E11"/"H13"/"H14". For example, a parent with id 1229 yields only "H14" rows under
            // "MFPCR-2014".
            if (ordercode.Serie == "MFPCR-2014")
            {
                if (new[] { 1817, 1228, 1918, 1230, 1189 }.Contains(parentOrdercode.SerieId))
                {
                    // ToList fixes the row set, so MoveNext indexes a stable list instead of
                    // re-querying.
                    _data = ServiceLocator.Current.GetInstance<IParticulate_Diffusers_DataRepository>().Where(condition).ToList();
                    // Starting at -1 makes the first MoveNext land on index 0.
                    _dataIndex = -1;
                }
                else
                {
                    _data = ServiceLocator.Current.GetInstance<IParticulate_Diffusers_DataRepository>().Where(condition).Where(c => c.Class == "H14").ToList();
                    _dataIndex = -1;
                }
            }
            else
            {
                if (new[] { 1817, 1228 }.Contains(parentOrdercode.SerieId))
                {
                    _data = ServiceLocator.Current.GetInstance<IParticulate_Diffusers_DataRepository>().Where(condition).ToList();
                    _dataIndex = -1;
                }
                else if (new[] { 1918  }.Contains(parentOrdercode.SerieId))
                {
                    _data = ServiceLocator.Current.GetInstance<IParticulate_Diffusers_DataRepository>().Where(condition).Where(c => c.Class == "H13" || c.Class == "H14").ToList();
                    _dataIndex = -1;
                }
                else
                {
                    _data = ServiceLocator.Current.GetInstance<IParticulate_Diffusers_DataRepository>().Where(condition).Where(c => c.Class == "E11" || c.Class == "H13" || c.Class == "H14").ToList();
                    _dataIndex = -1;
                }

            }

        }

        /// <summary>
        /// Both Current properties return the same mutated instance, not a per-row copy.
        /// </summary>
        IOrderCode IEnumerator<IOrderCode>.Current
        {
            get
            {
                return _ordercode;
            }
        }

        object IEnumerator.Current
        {
            get
            {
                return _ordercode;
            }
        }

        /// <summary>
        /// Advances to the next row and rewrites _ordercode to match it, returning false once the
        /// rows are used up.
        /// </summary>
        bool IEnumerator.MoveNext()
        {
            // With 3 rows and index 2, 2 < 3 returns false; with no rows, the first call sees -1 <
            // 0 and returns false, and the index is not advanced.
            if ((_data.Count() - 1) < (_dataIndex + 1)) return false;
            var data = _data[++_dataIndex];

            // Restoring the snapshot first makes each row's result independent of the previously
            // applied row.
            ServiceLocator.Current.GetInstance<IOCService>().SetState(_ordercode, _initialState, null);

            // For "TFEA" rows, option 01/01 gets "ePM" plus the row's ePM value, and 01/02 gets Ei
            // plus "%"; an Ei rendering as 65 gives "65%".
            if (data.Type == "TFEA")
            {
                string ePM = $"ePM{data.ePM}";
                _ordercode.GetOptionByReference("01", "01").SetCurrent(ePM); //ePM
                string filterClass = $"{data.Ei.ToString()}%";

                var opt = _ordercode.GetOptionByReference("01", "02");
                // Option 01/02 is set to AccessState.Free before its current value is assigned.
                opt.SetState(AccessState.Free);
                opt.SetCurrent(filterClass);//ClassOREi
            }
            else
            {
                // Other rows set only the class here, and option 01/02 keeps the value restored
                // from the snapshot.
                _ordercode.GetOptionByReference("01", "01").SetCurrent(data.Class); //filterClass
            }

            // If the construction is already current, rules are forced through the ISegmentView
            // cast instead of re-setting the same value.
            var YZ = _ordercode.GetOptionByReference("01", "03");
            if (YZ.CurrentSignature.SignaturKey == data.Construction) (YZ as ISegmentView).ForceRules(true);
            else YZ.SetCurrent(data.Construction);
            
            _ordercode.GetOptionByReference("01", "03").SetCurrent(data.Construction);

            // Dimensions are written as the rows' ToString output, so a Width of 592 becomes
            // "592".
            _ordercode.GetOptionByReference("02", "01").SetCurrent(data.Width.ToString());
            _ordercode.GetOptionByReference("02", "02").SetCurrent(data.Height.ToString());
            _ordercode.GetOptionByReference("02", "03").SetCurrent(data.Depth.ToString());
            _ordercode.GetOptionByReference("02", "04").SetCurrent(data.PleatDepth.ToString());


            // Reaching here means a row was applied and Current now reflects it.
            return true;
        }

        /// <summary>
        /// Rewinds only the index; _ordercode keeps the last row's values until the next MoveNext
        /// restores the snapshot.
        /// </summary>
        void IEnumerator.Reset()
        {
            _dataIndex = -1;
        }

        #region IDisposable Support
        /// <summary>
        /// Guards against running the cleanup twice.
        /// </summary>
        private bool disposedValue = false;
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    _ordercode = null;
                    // After Clear, Count is 0, so any later MoveNext call returns false.
                    _data.Clear();
                }
                disposedValue = true;
            }
        }


        public void Dispose()
        {
            Dispose(true);
        }
        #endregion

    }
}
