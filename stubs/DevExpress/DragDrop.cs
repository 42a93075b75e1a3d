// Stand-in for DevExpress 22.2 drag-and-drop manager (DevExpress.Utils.DragDrop): the manager's
// DragOver/DragDrop events and their arguments. The stand-in's DragDropBehavior starts no drag, so
// these events are raised only by a caller of Raise*.
using System;
using System.Drawing;
using System.Windows.Forms;


namespace DevExpress.Utils.DragDrop
{
    /// <summary>
    /// Raise* hands the caller's argument object to the handlers, so the caller reads back Handled,
    /// Action or Cursor as they set them.
    /// </summary>
    public enum InsertType { None, Before, After, AsChild }
    public enum DragDropActions { None, Copy, Move, Link, Cancel }
    public static class DragAndDropCursors
    {
        public static Cursor GetCursor(DevExpress.Portable.Input.PortableDragDropEffects effects)
            => effects == DevExpress.Portable.Input.PortableDragDropEffects.None ? Cursors.No : Cursors.Default;
    }
    public class DragDropEventArgs : EventArgs
    {
        public object Source { get; set; }
        public object Target { get; set; }
        public object Data { get; set; }
        public Point Location { get; set; }
        public InsertType InsertType { get; set; }
        public DragDropActions Action { get; set; }
        public bool Handled { get; set; }
    }
    public class DragOverEventArgs : DragDropEventArgs
    {
        public Cursor Cursor { get; set; }
    }
    public class DragDropManager
    {
        public static DragDropManager Default { get; } = new DragDropManager();
        public event EventHandler<DragOverEventArgs> DragOver;
        public event EventHandler<DragDropEventArgs> DragDrop;
        public void RaiseDragOver(object sender, DragOverEventArgs e) => DragOver?.Invoke(sender, e);
        public void RaiseDragDrop(object sender, DragDropEventArgs e) => DragDrop?.Invoke(sender, e);
    }
}
