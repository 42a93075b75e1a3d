// Stand-in for DevExpress WinForms 22.2: the painter and view-info classes that controls derive from
// to change how they draw (DevExpress.XtraEditors.Drawing/.ViewInfo, DevExpress.XtraBars.Painters/
// .ViewInfo/.Styles). Controls here draw as their WinForms base controls do, so these hold the
// state that the derived classes set and are not called while painting.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using DevExpress.Utils.Drawing;

namespace DevExpress.XtraEditors.Drawing
{
    public class BaseControlPainter { }
    public class BaseButtonPainter : BaseControlPainter
    {
        protected virtual void DrawContent(ControlGraphicsInfoArgs info) { }
    }
}

namespace DevExpress.XtraEditors.ViewInfo
{
    public class BaseStyleControlViewInfo : BaseControlViewInfo { }
    public class BaseButtonViewInfo : BaseStyleControlViewInfo
    {
        public Drawing.EditorButtonObjectInfoArgs ButtonInfo { get; } = new Drawing.EditorButtonObjectInfoArgs(null);
        protected virtual ObjectState CalcButtonState(Drawing.EditorButtonObjectInfoArgs buttonInfo, ObjectState state) => state;
    }
    public class SimpleButtonViewInfo : BaseButtonViewInfo
    {
        public SimpleButtonViewInfo(SimpleButton owner) { Owner = owner; }
        public SimpleButton Owner { get; }
    }
}

namespace DevExpress.XtraBars.Styles
{
    public class BarItemInfo
    {
        public BarItemInfo(string name, string caption, int imageIndex, Type itemType, Type linkType, Type linkPainterType)
        { Name = name; Caption = caption; ImageIndex = imageIndex; ItemType = itemType; LinkType = linkType; LinkPainterType = linkPainterType; }
        public string Name { get; }
        public string Caption { get; }
        public int ImageIndex { get; }
        public Type ItemType { get; }
        public Type LinkType { get; }
        public Type LinkPainterType { get; }
    }
    public class BarItemInfoCollection : Collection<BarItemInfo> { }
    public class BarManagerPaintStyle
    {
        public BarManagerPaintStyle(string name) { Name = name; }
        public string Name { get; }
        public BarItemInfoCollection ItemInfoCollection { get; } = new BarItemInfoCollection();
    }
    public class BarManagerPaintStyleCollection
    {
        readonly Dictionary<string, BarManagerPaintStyle> styles = new Dictionary<string, BarManagerPaintStyle>(StringComparer.OrdinalIgnoreCase);
        public BarManagerPaintStyle this[string name] { get { if (!styles.TryGetValue(name, out var s)) styles[name] = s = new BarManagerPaintStyle(name); return s; } }
    }
}

namespace DevExpress.XtraBars.ViewInfo
{
    [Flags] public enum BarLinkState { Normal = 0, Highlighted = 1, Pressed = 2, Checked = 4, Disabled = 8 }
    public enum BarLinkParts { Glyph, Caption, DropDownArrow, DropDownFrame }
    public class BarLinkViewInfo
    {
        public BarLinkViewInfo(BarItemLink link) { Link = link; }
        public BarItemLink Link { get; }
        public bool IsDrawPart(BarLinkParts part) => part != BarLinkParts.DropDownArrow && part != BarLinkParts.DropDownFrame || (Link?.Item as BarButtonItem)?.DropDownControl != null;
    }
    public class BarLinkPaintArgs
    {
        public BarLinkPaintArgs(BarLinkViewInfo linkInfo) { LinkInfo = linkInfo; }
        public BarLinkViewInfo LinkInfo { get; }
    }
}

namespace DevExpress.XtraBars.Painters
{
    public class BarLinkPainter
    {
        public BarLinkPainter(Styles.BarManagerPaintStyle style) { PaintStyle = style; }
        public Styles.BarManagerPaintStyle PaintStyle { get; }
        protected virtual void DrawLinkAdornments(ViewInfo.BarLinkPaintArgs e, ViewInfo.BarLinkState drawState) { }
    }
    public class BarButtonLinkPainter : BarLinkPainter { public BarButtonLinkPainter(Styles.BarManagerPaintStyle style) : base(style) { } }
    public class BarButtonOffice2003LinkPainter : BarButtonLinkPainter { public BarButtonOffice2003LinkPainter(Styles.BarManagerPaintStyle style) : base(style) { } }
}
