/*
 * Describes one result-list column header: its caption, visibility, an optional technical property
 * id and text alignment. The public constructors choose the alignment by kind: blank and size
 * headers use Default, a named header Near, and a technical-property header Far. Visible is always
 * true.
 */
using System;

using DevExpress.Utils;

namespace CYSADEX.Presentation.Product.ViewModels
{
    public class ResultListHeader
    {
        public string Name { get; set; }
        public bool Visible { get; }

        public Guid TechnicalPropertyId { get; }
        public HorzAlignment Alignment { get; }

        public ResultListHeader()
            : this(" ", Guid.Empty, true, HorzAlignment.Default)
        {
        }

        public ResultListHeader(string name)
            : this(name, Guid.Empty, true, HorzAlignment.Near)
        {
        }

        public ResultListHeader(string name, Guid technicalPropertyId)
            : this(name, technicalPropertyId, true, HorzAlignment.Far)
        {
            // Runs after the chained constructor has assigned every field, so an empty id throws
            // ArgumentException.
            if (technicalPropertyId == Guid.Empty)
            {
                throw new ArgumentException();
            }
        }

        public ResultListHeader(int size)
            : this(size.ToString(), Guid.Empty, true, HorzAlignment.Default)
        {
        }

        private ResultListHeader(string name, Guid technicalPropertyId, bool visible, HorzAlignment align)
        {
            this.Name = name;
            this.TechnicalPropertyId = technicalPropertyId;
            this.Visible = visible;
            this.Alignment = align;
        }
    }
}
