namespace CYSADEX.Presentation.Product.ViewModels
{
    using System;
    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Core;
    using CYSADEX.Core.Model.Enumeration;
    using CYSADEX.Core.Model.IOC;
    using CYSADEX.Core.Model.OC;

    /// <summary>
    /// Class describing an option.
    /// </summary>
    public class ResultListCellOrdercodeOption : ResultCellBase
    {
        #region Private Vars
        private IOrderCodePart _part;
        private IOrderCodeOption _option;
        #endregion

        #region Constructors
        /// <summary>
        /// Initializes a new instance of the <see cref="ResultListCellOrdercodeOption"/> class.
        /// </summary>
        /// <param name="business">The business.</param>
        /// <param name="optionReference">The option reference.</param>
        public ResultListCellOrdercodeOption(IProduct business, OrderCodeOptionReference optionReference) : base(business)
        {
            // Both the part and the option must exist; a missing key fails here, before the event
            // subscription.
            _part = this.Business.Ordercode.GetPart(optionReference.PartKey);
            _option = _part.GetOption(optionReference.OptionKey);

            // The value is computed once now and again on every order code change.
            Value = this.Update();

            this.Business.OrdercodeChanged += new EventHandler<OrderCodeChangedEventArgs>(Business_OrdercodeChanged);
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// Gets called whenever an ordercode part or option is changed
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Business_OrdercodeChanged(object sender, OrderCodeChangedEventArgs e)
        {
            Value = this.Update();
        }

        /// <summary>
        /// Updates the object.
        /// </summary>
        /// <returns></returns>
        private string Update()
        {
            // we should exit if the part or option is not relevant
            if ((_part.AccessState != AccessState.Relevant && _part.AccessState != AccessState.NonEditable) ||
                (_option.AccessState != AccessState.Relevant && _option.AccessState != AccessState.NonEditable))
                return string.Empty;

            // Reaching this point requires both the part and the option to be Relevant or
            // NonEditable; anything else yields an empty cell.
            return _option.CurrentPresentation;
        }
        #endregion
        #region Clean Up
        protected override void Dispose(bool disposing)
        {
            // Unsubscribes first, so an order code change during clean-up no longer reaches the
            // fields that are cleared next.
            this.Business.OrdercodeChanged -= new EventHandler<OrderCodeChangedEventArgs>(Business_OrdercodeChanged);

            _part = null;
            _option = null;

            base.Dispose(disposing);
        }
        #endregion
    }
}
