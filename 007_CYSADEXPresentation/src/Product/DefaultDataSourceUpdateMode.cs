/*
 * Supplies OnValidation as the shared binding update mode, so bound values reach the source when a
 * control validates.
 */
using System.Windows.Forms;

namespace CYSADEX.Presentation.Product
{
    public static class DefaultDataSourceUpdateMode
    {
        public static DataSourceUpdateMode Default
        {
            get
            {
                return DataSourceUpdateMode.OnValidation;    
            }
        }
    }
}
