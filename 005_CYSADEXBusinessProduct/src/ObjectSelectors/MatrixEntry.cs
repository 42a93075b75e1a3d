/*
 * Holds one cell of the product matrix: either a product instance with state WithProduct, or no
 * product and a state chosen by the caller. Disposing the cell disposes and releases its product.
 */
using System;
using CYSADEX.Business.Product.Objects;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    public class MatrixEntry : IDisposable
    {
        private bool disposedValue;

        public IProduct Product { get; internal set; }
        public MatrixEntryState State { get; internal set; }

        internal MatrixEntry(IProduct product)
        {
            this.Product = product ?? throw new ArgumentNullException();
            State = MatrixEntryState.WithProduct;
        }

        internal MatrixEntry(MatrixEntryState state)
        {
            this.Product = null;
            this.State = state;
        }

        /// <summary>
        /// Runs its body only once. Only a disposing call releases the product, but the flag is set
        /// in either case.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    Product?.Dispose();
                    Product = null;
                }
                disposedValue = true;
            }
        }

        public void Dispose()
        {
            Dispose(disposing: true);
        }
    }
}
