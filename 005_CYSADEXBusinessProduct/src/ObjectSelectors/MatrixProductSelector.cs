/*
 * Builds and maintains a grid of product variants around a current product, keyed by the integer
 * values of a vertical ordercode option and an optional horizontal one. SetDimensions must run
 * before Init, which clones the current product once per cell in parallel and stores each clone or
 * a NotAvailable marker. Handlers for the current product's ordercode, strategy and input changes
 * copy those changes into every stored clone. UpdateMatrix then adds a row or column for a value
 * outside the standard lists, and UpdateMatrixPosition recomputes the current cell indexes.
 * SetCurrentRow and SetCurrentColumn set the current product to a cell's dimension value.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core;
using CYSADEX.Core.Model.Dimensions;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    internal class MatrixProductSelector : BusinessObjectSelectorBase, IMatrixProductSelector
    {
        /// <summary>
        /// Raised by the ordercode and strategy handlers when UpdateMatrix added or removed rows or
        /// columns. When it is raised, MatrixPositionChanged is not.
        /// </summary>
        public event EventHandler<EventArgs> MatrixChanged;

        /// <summary>
        /// BeforeUpdateMatrix and AfterUpdateMatrix bracket UpdateMatrix and the input copy loop.
        /// NextProductHandler receives the ordercode presentation of each clone as it is created or
        /// updated.
        /// </summary>
        public event EventHandler<EventArgs> BeforeUpdateMatrix;
        public event EventHandler<string> NextProductHandler;
        public event EventHandler<EventArgs> AfterUpdateMatrix;

        private void OnMatrixChanged(EventArgs e)
        {
            // Copies the delegate to a local, so the null check and the invocation see the same
            // handler list.
            EventHandler<EventArgs> eh = this.MatrixChanged;
            eh?.Invoke(this, e);
        }

        /// <summary>
        /// Raised only when the grid shape stayed the same but the current cell's row or column
        /// index changed.
        /// </summary>
        public event EventHandler<EventArgs> MatrixPositionChanged;

        private void OnMatrixPositionChanged(EventArgs e)
        {
            EventHandler<EventArgs> eh = this.MatrixPositionChanged;
            eh?.Invoke(this, e);
        }

        private static readonly NLog.ILogger
            Log = NLog.LogManager.GetLogger(typeof(MatrixProductSelector).FullName);

        /// <summary>
        /// Starts at cell (0,0) with view reduction off. SetDimensions and Init supply the real
        /// values later.
        /// </summary>
        public MatrixProductSelector()
            : base()
        {
            _CurrentItemColumn = 0;
            _CurrentItemRow = 0;
            _CanReduceView = false;
        }

        /// <summary>
        /// Used by TryInitProduct to clone the current product. Only the factory constructor sets
        /// it.
        /// </summary>
        private readonly IProductFactory _factory;

        public MatrixProductSelector(IProductFactory factory) : this()
        {
            _factory = factory;
        }

        #region Properties

        /// <summary>
        /// Standard lists hold the values computed in Init. Enhanced lists start as copies of them
        /// and also hold any value UpdateMatrix added for a current dimension outside the standard
        /// list.
        /// </summary>
        public IEnumerable<int> DimensionsVerticalStandard
        {
            get { return _DimensionsVerticalStandard; }
        }

        public IEnumerable<int> DimensionsVerticalEnhanced
        {
            get { return _DimensionsVerticalEnhanced; }
        }

        public IEnumerable<int> DimensionsHorizontalStandard
        {
            get { return _DimensionsHorizontalStandard; }
        }

        public IEnumerable<int> DimensionsHorizontalEnhanced
        {
            get { return _DimensionsHorizontalEnhanced; }
        }

        /// <summary>
        /// Rows are keyed by vertical value, and each row is keyed by horizontal value. Without a
        /// horizontal dimension, every row has the single key 0.
        /// </summary>
        public SortedDictionary<int, SortedDictionary<int, MatrixEntry>> Matrix
        {
            get { return _Matrix; }
        }

        /// <summary>
        /// These are zero-based indexes into the Enhanced lists, or -1 from IndexOf when the
        /// current value is not listed.
        /// </summary>
        public int CurrentItemColumn
        {
            get { return _CurrentItemColumn; }
        }

        public int CurrentItemRow
        {
            get { return _CurrentItemRow; }
        }

        /// <summary>
        /// True when SetDimensions found a bound narrower than the int range on either dimension.
        /// </summary>
        public bool CanReduceView
        {
            get { return _CanReduceView; }
        }

        /// <summary>
        /// The value is stored on the current product, and an unset value reads as false. The
        /// setter raises its notifications only when the stored value is unset or differs.
        /// </summary>
        public bool ReduceView
        {
            get { return CurrentItem.ReduceView ?? false; }
            set
            {
                if (!CurrentItem.ReduceView.HasValue || CurrentItem.ReduceView.Value != value)
                {
                    NotifyPropertyChanging("ReduceView");

                    CurrentItem.ReduceView = value;

                    NotifyPropertyChanged("ReduceView");
                }
            }
        }

        /// <summary>
        /// Chosen from the first character of the current ordercode's series. An 'F' series gives
        /// one of two texts depending on the FK2-EU prefix, and any letter not listed gives an
        /// empty string.
        /// </summary>
        public string ReduceViewReducedRemark
        {
            get
            {
                switch (CurrentItem.Ordercode.Serie[0])
                {
                    case 'F':
                        return (CurrentItem.Ordercode.Serie.StartsWith("FK2-EU"))
                            ? "600x400"
                            : "lip seal";

                    case 'J':
                        return "not subdivided";

                    case 'W':
                        return "some reason to reduce this view";

                    default:
                        return string.Empty;
                }
            }
        }
        #endregion //Properties

        #region event handling

        /// <summary>
        /// Changes to the two dimension options themselves are filtered out, because every cell
        /// keeps its own dimension values. Only the remaining changes are replayed on each clone.
        /// </summary>
        protected override void _CurrentItem_OrdercodeChanged(object sender, CYSADEX.Core.OrderCodeChangedEventArgs e)
        {
            NotifyPropertyChanged("CurrentItem");

            // Collect all ordercode changes except the changes of the matrix dimensions
            var changes = new List<Core.Model.OC.OrdercodeChangeInfo>();
            foreach (var oc in e.Changes)
            {
                // A change whose option has no parent part cannot be looked up on a clone by part
                // key, so it is skipped.
                if (oc.ChangedOption.Parent == null)
                    continue;
                if (_VerticalDimension != null && oc.ChangedOption.Parent.Key == _VerticalDimension.PartKey && oc.ChangedOption.Key == _VerticalDimension.OptionKey)
                    continue;
                if (_HorizontalDimension != null && oc.ChangedOption.Parent.Key == _HorizontalDimension.PartKey && oc.ChangedOption.Key == _HorizontalDimension.OptionKey)
                    continue;
                changes.Add(oc);
            }

            if (changes.Count > 0)
            {
                // Update all products with the new changes
                foreach (var row in _Matrix.Values)
                {
                    foreach (var entry in row)
                    {
                        if (entry.Value.State == MatrixEntryState.WithProduct)
                        {
                            // Each clone's calculation is deactivated while the changes are
                            // applied and is reactivated after the last one.
                            entry.Value.Product.SetCalculationState(CalculationState.Deactivated);
                            var oc = entry.Value.Product.Ordercode;
                            foreach(var change in changes)
                            {
                                var option = oc.GetPart(change.ChangedOption.Parent.Key).GetOption(change.ChangedOption.Key);
                                // A dynamic signature is set through its presentation value, and a
                                // fixed one through its signature key.
                                if (change.ChangedOption.CurrentSignature.IsDynamic)
                                    option.SetCurrentSignatureValue(change.ChangedOption.CurrentSignature.Presentation, true);
                                else
                                    option.SetCurrent(change.ChangedOption.CurrentSignature.SignaturKey);

                                // Raised once per change per clone, so a clone receiving three
                                // changes reports its presentation three times.
                                NextProductHandler?.Invoke(this, oc.CurrentPresentation);
                            }
                            entry.Value.Product.SetCalculationState(CalculationState.Activated);
                        }
                    }
                }
            }

            // The grid is reshaped first, so that the indexes are then computed against the
            // possibly updated Enhanced lists.
            bool matrixChanged;
            UpdateMatrix(out matrixChanged);

            bool positionChanged;
            UpdateMatrixPosition(out positionChanged);

            // A reshaped grid raises only MatrixChanged. Otherwise the items are notified, and
            // MatrixPositionChanged follows only if the cell moved.
            if (matrixChanged)
            {
                OnMatrixChanged(new EventArgs());
            }
            else
            {
                NotifyItemsChanged();

                if (positionChanged)
                {
                    OnMatrixPositionChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Suspends validation on every input property of the current product and copies the new
        /// strategy id into each clone. It then runs the same update and notification sequence as
        /// the ordercode handler.
        /// </summary>
        protected override void _CurrentItem_StrategyChanged(object sender, ProductStrategyChangedEventArgs e)
        {
            foreach (var tps in CurrentItem.TechnicalPropertySetsInput)
                foreach (var tp in tps.Properties)
                    tp.ValidationSupendend = true;

            // First update all already created products.
            foreach (var row in _Matrix.Values)
            {
                foreach (var entry in row)
                {
                    if (entry.Value.State == MatrixEntryState.WithProduct)
                    {
                        entry.Value.Product.StrategyId = e.StrategyId;
                    }
                }
            }

            bool matrixChanged;
            UpdateMatrix(out matrixChanged);

            bool positionChanged;
            UpdateMatrixPosition(out positionChanged);

            if (matrixChanged)
            {
                OnMatrixChanged(new EventArgs());
            }
            else
            {
                NotifyItemsChanged();

                if (positionChanged)
                {
                    OnMatrixPositionChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Copies the changed technical property value from the current product into the property
        /// with the same id on every clone. The grid shape and position are not recomputed here;
        /// only the items are notified.
        /// </summary>
        protected override void _CurrentItem_InputChanged(object sender, ProductInputChangedEventArgs e)
        {
            BeforeUpdateMatrix?.Invoke(this, EventArgs.Empty);
            var masterTechprop = CurrentItem.TechnicalPropertiesByIdDict[e.TechnicalPropertyId];
            foreach (var row in _Matrix.Values)
            {
                foreach (var entry in row)
                {
                    if (entry.Value.State == MatrixEntryState.WithProduct)
                    {
                        NextProductHandler?.Invoke(this, entry.Value.Product.Ordercode.CurrentPresentation);
                        entry.Value.Product.TechnicalPropertiesByIdDict[e.TechnicalPropertyId].Value = masterTechprop.Value;
                    }
                }
            }
            AfterUpdateMatrix?.Invoke(this, EventArgs.Empty);
            NotifyItemsChanged();
        }

        /// <summary>
        /// Only a change of the Ordercode property is forwarded, as a CurrentItem change
        /// notification.
        /// </summary>
        protected override void _CurrentItem_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "Ordercode")
                NotifyPropertyChanged("CurrentItem");
        }

        /// <summary>
        /// Accessory changes are not passed on to the clones.
        /// </summary>
        protected override void _CurrentItem_AccessoryChanged(object sender, EventArgs e)
        {
        }

        #endregion //event handling

        /// <summary>
        /// Must run before Init and before any handler. The vertical dimension must have exactly
        /// one discriminator and the horizontal one at most one. A missing horizontal
        /// discriminator, or one that is not an integer option, switches horizontal handling off.
        /// </summary>
        public void SetDimensions(Core.Model.Dimensions.DimensionSetMatrix dimensionSet)
        {
            if (dimensionSet == null)
            {
                throw new ArgumentException();
            }

            _VerticalDimension = dimensionSet.VerticalDimension.Discriminators.Single() as Core.Model.Dimensions.DiscriminatorOptionInteger;
            _HorizontalDimension = dimensionSet.HorizontalDimension.Discriminators.SingleOrDefault() as Core.Model.Dimensions.DiscriminatorOptionInteger;
            _IgnoreHorizontal = _HorizontalDimension == null;

            // Reduction is possible when any bound is narrower than the int range. For example, a
            // vertical MaxValue of 2000 makes this true even if every other bound is int.MinValue
            // or int.MaxValue.
            _CanReduceView =
                _VerticalDimension.MinValue > int.MinValue || _VerticalDimension.MaxValue < int.MaxValue || (!_IgnoreHorizontal && (_HorizontalDimension.MinValue > int.MinValue || _HorizontalDimension.MaxValue < int.MaxValue));
        }

        /// <summary>
        /// Seeds NaN technical properties from the legacy settings and makes the product current.
        /// It then builds the grid unless one already exists and forceUpdate is false. It throws on
        /// null or empty settings and otherwise returns true.
        /// </summary>
        public override bool Init(IProduct business, Dictionary<Guid, SettingsEntry> legacySettings = null, bool forceUpdate = false, bool isOpenedFromProductTree = false)
        {
            if (legacySettings == null)
            {
                throw new ArgumentNullException();
            }

            if (legacySettings.Count == 0)
            {
                throw new ArgumentException();
            }

            // Calculation is off while the seed values are written and is switched back on before
            // the product becomes current.
            business.SetCalculationState(CalculationState.Deactivated);
            // Only a property whose id appears in the settings and whose value is NaN receives the
            // setting's ValueMax. Setting ids without a matching property are ignored.
            foreach (var setting in legacySettings)
            {
                if (!business.TechnicalPropertiesByIdDict.TryGetValue(setting.Key, out var techProp))
                    continue;

                if (double.IsNaN(techProp.Value))
                    techProp.Value = setting.Value.ValueMax;
            }
            business.SetCalculationState(CalculationState.Activated);

            CurrentItem = business;

            // Clears LockUi on every option of every part of the current ordercode.
            CurrentItem.Ordercode.GetParts()
                .SelectMany(p => p.GetOptions())
                .ToList()
                .ForEach(o => o.LockUi = false);

            foreach (var tps in CurrentItem.TechnicalPropertySetsInput)
                foreach (var tp in tps.Properties)
                    tp.ValidationSupendend = true;

            // A product without a stored preference takes _CanReduceView. The effective value is
            // then forced to false when reduction is impossible, so a stored true with
            // _CanReduceView false becomes false.
            if (!CurrentItem.ReduceView.HasValue)
            {
                CurrentItem.ReduceView = _CanReduceView;
            }
            ReduceView = _CanReduceView && CurrentItem.ReduceView.Value;

            // Do nothing if no update is forced and the Matrix is alreday intialized
            if (!forceUpdate && _Matrix != null)
            {
                return true;
            }

            // On a forced rebuild the previous cells are disposed, which also disposes their
            // cloned products.
            if (_Matrix != null)
            {
                foreach (var oldRow in _Matrix.Values)
                {
                    foreach (var oldCell in oldRow.Values)
                    {
                        oldCell.Dispose();
                    }
                }
            }

            _Matrix = new SortedDictionary<int, SortedDictionary<int, MatrixEntry>>();

            // The Enhanced list is a separate copy, so values added to it later leave the standard
            // list unchanged.
            _DimensionsVerticalStandard = GetDimensionsAsInt(business, _VerticalDimension, ReduceView);
            _DimensionsVerticalEnhanced = new List<int>(_DimensionsVerticalStandard);

            if (!_IgnoreHorizontal)
            {
                _DimensionsHorizontalStandard = GetDimensionsAsInt(business, _HorizontalDimension, ReduceView);
            }
            else
            {
                // Without a horizontal dimension, a single placeholder column 0 is used, so each
                // row holds exactly one cell.
                _DimensionsHorizontalStandard = new List<int> { 0 };
            }
            _DimensionsHorizontalEnhanced = new List<int>(_DimensionsHorizontalStandard);

            // Rows are built in parallel, one per vertical value. Each worker fills only its own
            // row, and only the insert into the shared _Matrix is locked. SortedDictionary keeps
            // the rows in key order regardless of which worker finishes first.
            Parallel.ForEach(_DimensionsVerticalEnhanced, v =>
            {
                var row = new SortedDictionary<int, MatrixEntry>();
                foreach (var h in _DimensionsHorizontalEnhanced)
                {
                    // If creating a cell throws, the error is logged and no entry is added for
                    // that column of the row.
                    try
                    {
                        // v and h are passed as strings and matched against signature
                        // presentations in TryInitProduct. Without a horizontal dimension, h is 0
                        // and is not used.
                        if (TryInitProduct(CurrentItem, v.ToString(), h.ToString(), out var result))
                        {
                            NextProductHandler?.Invoke(this, result.Ordercode.CurrentPresentation);
                            // Assign product object
                            row.Add(h, new MatrixEntry(result));
                        }
                        else
                        {
                            row.Add(h, new MatrixEntry(MatrixEntryState.NotAvailable));
                        }
                    }
                    catch (Exception ex)
                    {
                        Log.Error(ex);
                    }
                }
                lock (_Matrix)
                {
                    _Matrix.Add(v, row);
                }
            });

            // Adds a row or column if the current product's own values lie outside the standard
            // lists, then stores the current indexes. Both change flags are discarded here.
            UpdateMatrix(out _);
            UpdateMatrixPosition(out _);
            return true;
        }

        /// <summary>
        /// Returns at once, with matrixChanged false, while SetCurrentRow or SetCurrentColumn is
        /// changing the current option. Otherwise, when a current value is outside its standard
        /// list, it drops every row and column an earlier call added, adds one for the new value,
        /// and creates a product for that single cell.
        /// </summary>
        private void UpdateMatrix(out bool matrixChanged)
        {
            matrixChanged = false;

            if (_colNavgation || _rowNavigation)
                return;

            BeforeUpdateMatrix?.Invoke(this, EventArgs.Empty);

            // Refresh Dimension
            var verticalDiscPresentation = CurrentItem.Ordercode.GetPart(_VerticalDimension.PartKey).GetOption(_VerticalDimension.OptionKey).CurrentSignature;
            // For example, a current value of 1250 with standard values 1000 and 1500 is an
            // overflow.
            int verticalDimension = verticalDiscPresentation.GetValue<int>();
            bool verticalDimensionOverflow = !_DimensionsVerticalStandard.Contains(verticalDimension);
            ISignature horizontalDiscPresentation;
            bool horizontalDimensionOverflow;
            int horizontalDimension;
            if (!_IgnoreHorizontal)
            {
                horizontalDiscPresentation = CurrentItem.Ordercode.GetPart(_HorizontalDimension.PartKey).GetOption(_HorizontalDimension.OptionKey).CurrentSignature;
                horizontalDimension = horizontalDiscPresentation.GetValue<int>();
                horizontalDimensionOverflow = !_DimensionsHorizontalStandard.Contains(horizontalDimension);
            }
            else
            {
                horizontalDiscPresentation = null;
                horizontalDimensionOverflow = false;
                horizontalDimension = 0;
            }

            // If the dimensions need an update...
            if (verticalDimensionOverflow || horizontalDimensionOverflow)
            {
                // Removing unused rows and columns from bounding box

                var rowsToRemove = _DimensionsVerticalEnhanced.Except(_DimensionsVerticalStandard).ToList();
                // The extras are values present only in Enhanced, meaning they were added by an
                // earlier overflow. Their cells are disposed before the rows are removed.
                if (rowsToRemove.Count() != 0)
                {
                    foreach (var row in rowsToRemove)
                    {
                        _DimensionsVerticalEnhanced.Remove(row);
                        foreach (var entry in _Matrix[row])
                        {
                            entry.Value.Dispose();
                        }
                        _Matrix.Remove(row);
                    }
                    matrixChanged = true;
                }

                // Each extra column is removed from every row, and the removed cells are disposed.
                var columnsToRemove = _DimensionsHorizontalEnhanced.Except(_DimensionsHorizontalStandard).ToList();
                if (columnsToRemove.Count() != 0)
                {
                    foreach (var rows in _Matrix)
                    {
                        foreach (var column in columnsToRemove)
                        {
                            _DimensionsHorizontalEnhanced.Remove(column);
                            foreach (var entry in rows.Value)
                            {
                                if (entry.Key == column)
                                    entry.Value.Dispose();
                            }
                            rows.Value.Remove(column);
                        }
                    }

                    matrixChanged = true;
                }
            }

            // Initializing missing rows and/or columns for bounding box
            if (verticalDimensionOverflow && !_DimensionsVerticalEnhanced.Contains(verticalDimension))
            {
                _DimensionsVerticalEnhanced.Add(verticalDimension);
                _DimensionsVerticalEnhanced.Sort();

                var row = new SortedDictionary<int, MatrixEntry>();
                foreach (var h in _DimensionsHorizontalStandard)
                {
                    row.Add(h, new MatrixEntry(MatrixEntryState.Empty));
                }
                _Matrix.Add(verticalDimension, row);

                matrixChanged = true;
            }

            if (horizontalDimensionOverflow && !_DimensionsHorizontalEnhanced.Contains(horizontalDimension))
            {
                _DimensionsHorizontalEnhanced.Add(horizontalDimension);
                _DimensionsHorizontalEnhanced.Sort();

                foreach (var rows in _Matrix.Values)
                {
                    rows.Add(horizontalDimension, new MatrixEntry(MatrixEntryState.Empty));
                }

                matrixChanged = true;
            }

            // Create the product that has the new dimension values
            if (horizontalDimensionOverflow || verticalDimensionOverflow)
            {
                if (TryInitProduct(CurrentItem, verticalDiscPresentation.Presentation, horizontalDiscPresentation?.Presentation, out var result))
                {
                    _Matrix[verticalDimension][horizontalDimension] = new MatrixEntry(result);
                }
                else
                {
                    _Matrix[verticalDimension][horizontalDimension] = new MatrixEntry(MatrixEntryState.NotAvailable);
                }
            }

            AfterUpdateMatrix?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// Clones the product and selects the requested vertical and horizontal signatures by their
        /// presentation. It returns true with the clone only when each signature exists, is
        /// Available and actually becomes current. Any exception is logged and gives false.
        /// </summary>
        private bool TryInitProduct(IProduct product, string verticalDimension, string horizontalDimension, out IProduct result)
        {
            result = null;

            try
            {
                var prod = _factory.GetClonedProduct(product);
                // Calculation stays off while the options are set and is activated only on
                // success.
                prod.SetCalculationState(CalculationState.Deactivated);

                var pOptVertical = prod.Ordercode.GetPart(_VerticalDimension.PartKey).GetOption(_VerticalDimension.OptionKey);
                var vertical = pOptVertical.GetSignatures().FirstOrDefault(s => s.Presentation == verticalDimension.ToString());

                if (!_IgnoreHorizontal)
                {
                    var pOptHorizontal = prod.Ordercode.GetPart(_HorizontalDimension.PartKey).GetOption(_HorizontalDimension.OptionKey);
                    ((ISegmentView)pOptHorizontal).ForceRules(true);

                    var horizontal = pOptHorizontal.GetSignatures().FirstOrDefault(s => s.Presentation == horizontalDimension.ToString());
                    // If the horizontal signature is missing or not Available, the vertical value
                    // is set first and its rules are forced. The same horizontal signature is then
                    // checked again, and a failure still gives false.
                    if (horizontal == null || horizontal.State != Core.Model.Enumeration.AccessStateSignature.Available)
                    {
                        pOptVertical.SetCurrent(vertical);
                        ((ISegmentView)pOptVertical).ForceRules(true);

                        if (horizontal == null || horizontal.State != Core.Model.Enumeration.AccessStateSignature.Available)
                        {
                            return false;
                        }
                    }
                    pOptHorizontal.SetCurrent(horizontal);
                    // SetCurrent can leave a different signature current, so comparing the keys
                    // afterwards rejects the cell.
                    if (pOptHorizontal.CurrentSignature.SignaturKey != horizontal.SignaturKey)
                    {
                        return false;
                    }
                }

                if (vertical == null || vertical.State != Core.Model.Enumeration.AccessStateSignature.Available)
                {
                    return false;
                }
                pOptVertical.SetCurrent(vertical);
                if (pOptVertical.CurrentSignature.SignaturKey != vertical.SignaturKey)
                {
                    return false;
                }

                prod.SetCalculationState(CalculationState.Activated);
                result = prod;
                return true;
            }
            catch (Exception ex)
            {
                Log.Error(ex);
                return false;
            }
        }

        /// <summary>
        /// Stores the indexes of the current values in the Enhanced lists and reports whether
        /// either index differs from the stored one. For example, with Enhanced vertical values
        /// [1000, 1250, 1500] and a current value of 1250, the row is 1. The column is left
        /// unchanged when there is no horizontal dimension.
        /// </summary>
        private void UpdateMatrixPosition(out bool positionChanged)
        {
            positionChanged = false;

            // update position
            int currentVerticalDimension = CurrentItem.Ordercode.GetPart(_VerticalDimension.PartKey).GetOption(_VerticalDimension.OptionKey).CurrentSignature.GetValue<int>();
            int row = _DimensionsVerticalEnhanced.IndexOf(currentVerticalDimension);
            if (row != _CurrentItemRow)
                positionChanged = true;
            _CurrentItemRow = row;

            if (!_IgnoreHorizontal)
            {
                int currentHorizontalDimension = CurrentItem.Ordercode.GetPart(_HorizontalDimension.PartKey).GetOption(_HorizontalDimension.OptionKey).CurrentSignature.GetValue<int>();
                int column = _DimensionsHorizontalEnhanced.IndexOf(currentHorizontalDimension);
                if (column != _CurrentItemColumn)
                    positionChanged = true;
                _CurrentItemColumn = column;
            }
        }

        /// <summary>
        /// Sets the current product's vertical option to the value held by the clone in the given
        /// row at the current column. A cell without a product leaves everything unchanged. The
        /// flag makes UpdateMatrix skip its work while the option change runs the handlers.
        /// </summary>
        public void SetCurrentRow(int row)
        {
            _rowNavigation = true;
            IOrderCodeOption option = CurrentItem.Ordercode.GetPart(_VerticalDimension.PartKey).GetOption(_VerticalDimension.OptionKey);
            ISignature currentSignature = option.CurrentSignature;

            //Set new dimension
            var nextProduct = Matrix.Values.ToList()[row].Values.ToList()[CurrentItemColumn].Product;
            if (nextProduct == null)
            {
                _rowNavigation = false;
                return;
            }
            ISignature nextValue = nextProduct.Ordercode.GetPart(_VerticalDimension.PartKey).GetOption(_VerticalDimension.OptionKey).CurrentSignature;

            // Nothing is set when both key and presentation already match. Otherwise the row index
            // is stored before the option changes, so the position check in the handlers finds no
            // move.
            if (!(currentSignature.SignaturKey == nextValue.SignaturKey && currentSignature.Presentation == nextValue.Presentation))
            {
                _CurrentItemRow = row;

                if (nextValue.IsDynamic)
                {
                    option.SetCurrentSignatureValue(nextValue.Presentation, true);
                }
                else
                {
                    option.SetCurrent(nextValue.SignaturKey);
                }
            }
            _rowNavigation = false;
        }

        /// <summary>
        /// Works like SetCurrentRow, for the horizontal option at the current row. It does nothing
        /// without a horizontal dimension.
        /// </summary>
        public void SetCurrentColumn(int column)
        {
            if (_IgnoreHorizontal)
            {
                return;
            }

            _colNavgation = true;
            var option = CurrentItem.Ordercode.GetPart(_HorizontalDimension.PartKey).GetOption(_HorizontalDimension.OptionKey);
            var currentSignature = option.CurrentSignature;

            // Set new dimension
            var nextProduct = Matrix.Values.ToList()[CurrentItemRow].Values.ToList()[column].Product;
            if (nextProduct == null)
            {
                _colNavgation = false;
                return;
            }
            var nextValue = nextProduct.Ordercode.GetPart(_HorizontalDimension.PartKey).GetOption(_HorizontalDimension.OptionKey).CurrentSignature;

            if (currentSignature.SignaturKey != nextValue.SignaturKey || currentSignature.Presentation != nextValue.Presentation)
            {
                _CurrentItemColumn = column;

                if (nextValue.IsDynamic)
                {
                    option.SetCurrentSignatureValue(nextValue.Presentation, true);
                }
                else
                {
                    option.SetCurrent(nextValue.SignaturKey);
                }
            }
            _colNavgation = false;
        }


        /// <summary>
        /// Disposes every cell, which disposes each cloned product, then clears the lists and the
        /// grid before calling the base Dispose. After the first disposing call, later calls return
        /// at once.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (_disposed)
            {
                return;
            }

            if (disposing)
            {
                _HorizontalDimension = null;
                _VerticalDimension = null;

                // The public dimension properties return these same list objects, so callers
                // holding them see them emptied.
                _DimensionsHorizontalStandard?.Clear();
                _DimensionsHorizontalEnhanced?.Clear();
                _DimensionsVerticalStandard?.Clear();
                _DimensionsVerticalEnhanced?.Clear();

                if (_Matrix != null)
                {
                    foreach (var row in _Matrix)
                    {
                        foreach (var cell in row.Value)
                        {
                            cell.Value.Dispose();
                        }
                        row.Value.Clear();
                    }
                    _Matrix.Clear();
                }
                _disposed = true;
            }
            base.Dispose(disposing);
        }

        #region Fields

        /// <summary>
        /// Replaced by a new instance in each full Init build. Extra rows and columns are added and
        /// removed by UpdateMatrix.
        /// </summary>
        protected SortedDictionary<int, SortedDictionary<int, MatrixEntry>> _Matrix; // [Vertical, [Horizontal, Product]]

        private DiscriminatorOptionInteger _HorizontalDimension;
        /// <summary>
        /// True when there is no integer horizontal dimension. The horizontal lists then hold only
        /// 0, and column handling is skipped.
        /// </summary>
        private bool _IgnoreHorizontal;
        private List<int> _DimensionsHorizontalStandard;
        private List<int> _DimensionsHorizontalEnhanced;

        private DiscriminatorOptionInteger _VerticalDimension;
        private List<int> _DimensionsVerticalStandard;
        private List<int> _DimensionsVerticalEnhanced;

        private bool _CanReduceView;
        private int _CurrentItemColumn;
        private int _CurrentItemRow;

        /// <summary>
        /// Set only while SetCurrentRow or SetCurrentColumn runs. While either flag is true,
        /// UpdateMatrix returns without changes.
        /// </summary>
        private bool _rowNavigation;
        private bool _colNavgation;

        private bool _disposed;
        #endregion //Fields
    }
}
