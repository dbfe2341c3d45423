// Stands in for Lassalle AddFlow (Lassalle.Flow.AddFlow): a diagram control that holds, paints and lets the user draw, move, size and link nodes.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Lassalle.Flow
{
    public enum HandleSize
    {
        None,
        Smallest,
        Small
    }

    /// <summary>What a left drag does: Selection selects, moves, sizes, draws and links; Pan scrolls.</summary>
    public enum MouseAction
    {
        Selection,
        Pan
    }

    /// <summary>Custom and Zoom keep the control's Cursor; PointAlways shows the arrow.</summary>
    public enum CursorSetting
    {
        Custom,
        PointAlways,
        Zoom
    }

    public class FlowGrid
    {
        private readonly AddFlow moFlow;
        private bool mbDraw;

        internal FlowGrid(AddFlow oFlow)
        {
            moFlow = oFlow;
        }

        /// <summary>Draws a dot grid behind the diagram.</summary>
        public bool Draw
        {
            get { return mbDraw; }
            set { mbDraw = value; moFlow.Invalidate(); }
        }
    }

    public class AfterAddNodeEventArgs : EventArgs
    {
        public AfterAddNodeEventArgs(Node oNode)
        {
            Node = oNode;
        }

        public Node Node { get; private set; }
    }

    public class AfterAddLinkEventArgs : EventArgs
    {
    }

    public class AfterEditEventArgs : EventArgs
    {
    }

    public class AddFlow : ScrollableControl
    {
        internal readonly List<Link> Links = new List<Link>();
        private Item moSelected;
        private CursorSetting meCursorSetting = CursorSetting.Custom;
        private bool mbChanged;

        // The drag in progress: what it does, where it started, and the rubber band or line it shows.
        private enum DragKind { None, Move, Size, DrawNode, DrawLink, Stretch, Pan }
        private DragKind meDrag;
        private PointF mDragStart, mDragNow;
        private Node moDragNode;
        private RectangleF mDragRect;
        private Point mPanScroll;
        private TextBox moEditBox;

        public event EventHandler<AfterAddNodeEventArgs> AfterAddNode;
        public event EventHandler<AfterAddLinkEventArgs> AfterAddLink;
        public event EventHandler<AfterEditEventArgs> AfterEdit;
        public event EventHandler AfterResize;
        public event EventHandler AfterStretch;

        public AddFlow()
        {
            Nodes = new NodeCollection(this);
            Grid = new FlowGrid(this);
            DefNodeProp = new Node();
            DefLinkProp = new Link();
            CanMoveNode = CanLabelEdit = CanDrawNode = CanDrawLink = CanChangeOrg = CanChangeDst = CanSizeNode = CanStretchLink = CanUndoRedo = true;
            SelectionHandleSize = HandleSize.Small;
            BackColor = Color.White;
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
        }

        public NodeCollection Nodes { get; private set; }
        public FlowGrid Grid { get; private set; }

        /// <summary>The look new nodes are drawn with.</summary>
        public Node DefNodeProp { get; private set; }

        /// <summary>The look new links are drawn with.</summary>
        public Link DefLinkProp { get; private set; }

        public bool CanMoveNode { get; set; }
        public bool CanLabelEdit { get; set; }
        public bool CanDrawNode { get; set; }
        public bool CanDrawLink { get; set; }
        public bool CanChangeOrg { get; set; }
        public bool CanChangeDst { get; set; }
        public bool CanSizeNode { get; set; }
        public bool CanStretchLink { get; set; }
        /// <summary>
        /// CanUndoRedo is only stored in this stub and no undo history is kept, unlike AddFlow,
        /// which can undo and redo edits.
        /// </summary>
        public bool CanUndoRedo { get; set; }
        public HandleSize SelectionHandleSize { get; set; }
        public MouseAction MouseAction { get; set; }

        public CursorSetting CursorSetting
        {
            get { return meCursorSetting; }
            set { meCursorSetting = value; if (value == CursorSetting.PointAlways) Cursor = Cursors.Default; }
        }

        /// <summary>The item under the mouse pointer, or Nothing over empty space.</summary>
        public Item PointedItem { get; private set; }

        public Item SelectedItem
        {
            get { return moSelected; }
            internal set { moSelected = value; Invalidate(); }
        }

        public ReadOnlyCollection<Item> SelectedItems
        {
            // SelectedItems holds at most the one SelectedItem in this stub, unlike AddFlow, which
            // can select several items at once.
            get { return new ReadOnlyCollection<Item>(moSelected == null ? new Item[0] : new[] { moSelected }); }
        }

        /// <summary>Marks the diagram as changed or unchanged; every edit marks it changed.</summary>
        public void SetChangedFlag(bool bChanged)
        {
            mbChanged = bChanged;
        }

        internal void ItemChanged()
        {
            mbChanged = true;
            UpdateScrollSize();
            Invalidate();
        }

        /// <summary>Removes the selected node (with its links) or link.</summary>
        public void DeleteSel()
        {
            if (moSelected is Node)
            {
                Nodes.Remove((Node)moSelected);
            }
            else if (moSelected is Link)
            {
                Links.Remove((Link)moSelected);
                moSelected.Flow = null;
            }
            SelectedItem = null;
            ItemChanged();
        }

        internal void AddLink(Link oLink)
        {
            oLink.Flow = this;
            Links.Add(oLink);
            ItemChanged();
        }

        private void UpdateScrollSize()
        {
            float fRight = 0, fBottom = 0;
            foreach (Node n in Nodes)
            {
                fRight = Math.Max(fRight, n.Rect.Right);
                fBottom = Math.Max(fBottom, n.Rect.Bottom);
            }
            AutoScrollMinSize = new Size((int)fRight + 20, (int)fBottom + 20);
        }

        private PointF ToDiagram(Point p)
        {
            return new PointF(p.X - AutoScrollPosition.X, p.Y - AutoScrollPosition.Y);
        }

        private float HandlePixels
        {
            get { return SelectionHandleSize == HandleSize.None ? 0 : SelectionHandleSize == HandleSize.Smallest ? 3 : 5; }
        }

        private Item HitTest(PointF p)
        {
            List<Node> oNodes = new List<Node>(Nodes);
            for (int i = oNodes.Count - 1; i >= 0; i--)
            {
                using (GraphicsPath oPath = oNodes[i].GetPath())
                {
                    if (oPath.IsVisible(p) || oNodes[i].Rect.Contains(p)) return oNodes[i];
                }
            }
            foreach (Link l in Links)
            {
                using (var oPath = new GraphicsPath())
                using (var oPen = new Pen(Color.Black, Math.Max(6, l.DrawWidth + 4)))
                {
                    oPath.AddLines(l.GetPoints());
                    if (oPath.IsOutlineVisible(p, oPen)) return l;
                }
            }
            return null;
        }

        private RectangleF SizeHandle(Node n)
        {
            float s = Math.Max(4, HandlePixels);
            return new RectangleF(n.Rect.Right - s, n.Rect.Bottom - s, 2 * s, 2 * s);
        }

        private static bool NearBorder(Node n, PointF p)
        {
            RectangleF r = n.Rect;
            r.Inflate(-6, -6);
            return !r.Contains(p);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            PointF p = ToDiagram(e.Location);
            PointedItem = HitTest(p);
            meDrag = DragKind.None;
            if (e.Button == MouseButtons.Left)
            {
                mDragStart = mDragNow = p;
                if (MouseAction == MouseAction.Pan)
                {
                    meDrag = DragKind.Pan;
                    mPanScroll = new Point(-AutoScrollPosition.X, -AutoScrollPosition.Y);
                }
                else if (moSelected is Node && CanSizeNode && SizeHandle((Node)moSelected).Contains(p))
                {
                    meDrag = DragKind.Size;
                    moDragNode = (Node)moSelected;
                }
                else if (PointedItem is Node)
                {
                    moDragNode = (Node)PointedItem;
                    if (CanDrawLink && (NearBorder(moDragNode, p) || !CanMoveNode)) meDrag = DragKind.DrawLink;
                    else if (CanMoveNode) meDrag = DragKind.Move;
                }
                else if (PointedItem is Link)
                {
                    if (CanStretchLink) meDrag = DragKind.Stretch;
                }
                else if (CanDrawNode)
                {
                    meDrag = DragKind.DrawNode;
                }
                SelectedItem = PointedItem;
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            PointF p = ToDiagram(e.Location);
            if (meDrag == DragKind.None)
            {
                PointedItem = HitTest(p);
            }
            else if (meDrag == DragKind.Pan)
            {
                AutoScrollPosition = new Point(mPanScroll.X - (int)(p.X - mDragStart.X), mPanScroll.Y - (int)(p.Y - mDragStart.Y));
            }
            else
            {
                float dx = p.X - mDragNow.X, dy = p.Y - mDragNow.Y;
                if (meDrag == DragKind.Move) moDragNode.Rect.Offset(dx, dy);
                else if (meDrag == DragKind.Size) moDragNode.Rect.Size = new SizeF(Math.Max(10, moDragNode.Rect.Width + dx), Math.Max(10, moDragNode.Rect.Height + dy));
                else if (meDrag == DragKind.Stretch) ((Link)moSelected).Bend = p;
                mDragNow = p;
                mDragRect = RectangleF.FromLTRB(Math.Min(mDragStart.X, p.X), Math.Min(mDragStart.Y, p.Y), Math.Max(mDragStart.X, p.X), Math.Max(mDragStart.Y, p.Y));
                Invalidate();
            }
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            PointF p = ToDiagram(e.Location);
            DragKind eDrag = meDrag;
            meDrag = DragKind.None;
            bool bMoved = Math.Abs(p.X - mDragStart.X) > 2 || Math.Abs(p.Y - mDragStart.Y) > 2;
            if (eDrag == DragKind.DrawNode && mDragRect.Width >= 8 && mDragRect.Height >= 8)
            {
                var oNode = new Node();
                CopyLook(DefNodeProp, oNode);
                oNode.FillColor = DefNodeProp.FillColor;
                oNode.Shape.Style = DefNodeProp.Shape.Style;
                oNode.Rect = mDragRect;
                Nodes.Add(oNode);
                SelectedItem = oNode;
                AfterAddNode?.Invoke(this, new AfterAddNodeEventArgs(oNode));
            }
            else if (eDrag == DragKind.DrawLink && HitTest(p) is Node && HitTest(p) != moDragNode)
            {
                var oLink = new Link { Org = moDragNode, Dst = (Node)HitTest(p) };
                CopyLook(DefLinkProp, oLink);
                oLink.DashStyle = DefLinkProp.DashStyle;
                AddLink(oLink);
                SelectedItem = oLink;
                AfterAddLink?.Invoke(this, new AfterAddLinkEventArgs());
            }
            else if (eDrag == DragKind.Move && bMoved)
            {
                ItemChanged();
            }
            else if (eDrag == DragKind.Size && bMoved)
            {
                ItemChanged();
                AfterResize?.Invoke(this, EventArgs.Empty);
            }
            else if (eDrag == DragKind.Stretch && bMoved)
            {
                ItemChanged();
                AfterStretch?.Invoke(this, EventArgs.Empty);
            }
            Invalidate();
            base.OnMouseUp(e);
        }

        private static void CopyLook(Item oFrom, Item oTo)
        {
            oTo.DrawColor = oFrom.DrawColor;
            oTo.TextColor = oFrom.TextColor;
            oTo.DrawWidth = oFrom.DrawWidth;
        }

        /// <summary>With CanLabelEdit, a double click on an item edits its text in place.</summary>
        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            Node oNode = HitTest(ToDiagram(e.Location)) as Node;
            if (!CanLabelEdit || oNode == null) return;
            moEditBox = new TextBox { Text = oNode.Text, Multiline = false };
            var r = Rectangle.Round(oNode.Rect);
            r.Offset(AutoScrollPosition);
            moEditBox.Bounds = new Rectangle(r.Left, r.Top + (r.Height - moEditBox.Height) / 2, r.Width, moEditBox.Height);
            Controls.Add(moEditBox);
            moEditBox.Focus();
            moEditBox.SelectAll();
            EventHandler fnDone = null;
            fnDone = (s, a) =>
            {
                if (moEditBox == null) return;
                TextBox oBox = moEditBox;
                moEditBox = null;
                oNode.Text = oBox.Text;
                Controls.Remove(oBox);
                oBox.Dispose();
                AfterEdit?.Invoke(this, new AfterEditEventArgs());
            };
            moEditBox.LostFocus += fnDone;
            moEditBox.KeyDown += (s, a) => { if (a.KeyCode == Keys.Enter) fnDone(s, a); };
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y);

            if (Grid.Draw)
            {
                using (var oDot = new SolidBrush(Color.LightGray))
                {
                    for (int x = 0; x < Math.Max(Width, AutoScrollMinSize.Width); x += 16)
                        for (int y = 0; y < Math.Max(Height, AutoScrollMinSize.Height); y += 16)
                            g.FillRectangle(oDot, x, y, 1, 1);
                }
            }

            foreach (Link l in Links)
            {
                using (var oPen = new Pen(l.DrawColor, l.DrawWidth) { DashStyle = l.DashStyle, CustomEndCap = new AdjustableArrowCap(4, 5) })
                {
                    PointF[] pts = l.GetPoints();
                    g.DrawLines(oPen, pts);
                    if (l.Text.Length > 0)
                    {
                        PointF m = pts[pts.Length / 2 - (pts.Length == 2 ? 1 : 0)];
                        using (var oText = new SolidBrush(l.TextColor)) g.DrawString(l.Text, Font, oText, m);
                    }
                }
                if (l == moSelected) DrawHandles(g, l.GetPoints());
            }

            foreach (Node n in Nodes)
            {
                using (GraphicsPath oPath = n.GetPath())
                using (var oFill = new SolidBrush(n.FillColor))
                using (var oPen = new Pen(n.DrawColor, n.DrawWidth))
                using (var oText = new SolidBrush(n.TextColor))
                using (var oFormat = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
                {
                    g.FillPath(oFill, oPath);
                    g.DrawPath(oPen, oPath);
                    g.DrawString(n.Text, Font, oText, n.Rect, oFormat);
                }
                if (n == moSelected)
                {
                    RectangleF r = n.Rect;
                    DrawHandles(g, new[] { r.Location, new PointF(r.Right, r.Top), new PointF(r.Right, r.Bottom), new PointF(r.Left, r.Bottom) });
                }
            }

            if (meDrag == DragKind.DrawNode)
            {
                using (var oPen = new Pen(Color.Gray) { DashStyle = DashStyle.Dot }) g.DrawRectangle(oPen, mDragRect.X, mDragRect.Y, mDragRect.Width, mDragRect.Height);
            }
            else if (meDrag == DragKind.DrawLink)
            {
                using (var oPen = new Pen(Color.Gray) { DashStyle = DashStyle.Dot }) g.DrawLine(oPen, moDragNode.Center, mDragNow);
            }
        }

        private void DrawHandles(Graphics g, PointF[] pts)
        {
            float s = HandlePixels;
            if (s == 0) return;
            foreach (PointF p in pts)
            {
                g.FillRectangle(Brushes.Black, p.X - s, p.Y - s, 2 * s, 2 * s);
            }
        }
    }
}
