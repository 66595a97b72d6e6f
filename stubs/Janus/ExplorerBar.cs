// Stand-in for the Janus ExplorerBar control (namespace Janus.Windows.ExplorerBar), built on a
// scrolling Panel: a column of groups, each a header that opens and closes it, holding either
// items (links, with separators) or a container control shown at its own height. Groups and items
// are found by key, ignoring case. A click on an item raises ItemClick; a click on a closed group
// raises GroupExpanding (which may cancel) and then GroupExpanded. The group and item colours and
// fonts come from GroupsStateStyles and ItemsStateStyles.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Janus.Windows.ExplorerBar
{
    /// <summary>
    /// Lays the bar out and draws it on a Panel that scrolls with its own AutoScroll. Of a format
    /// style, only the colours, the font and the hot item's FontBold are drawn. The other style
    /// settings are kept without effect here, whereas Janus uses them to draw the bar.
    /// </summary>
    public enum Effect { None, Glass }
    public enum ThemedArea { None, All }
    public enum ImageDrawMode { Normal, Tile, Stretch }
    public enum ItemType { Item, Separator }
    public enum BackgroundGradientMode { None, Vertical, Horizontal }
    public enum TriState { Empty, True, False }

    public class FormatStyle
    {
        public Color BackColor { get; set; }
        public Color BackColorGradient { get; set; }
        public Color ForeColor { get; set; }
        public Font Font { get; set; }
        public BackgroundGradientMode BackgroundGradientMode { get; set; }
        public float Blend { get; set; }
        public TriState FontBold { get; set; }
    }

    public class StateStyles
    {
        public FormatStyle FormatStyle { get; } = new FormatStyle();
        public FormatStyle HotFormatStyle { get; } = new FormatStyle();
    }

    public class ExplorerBarContainerControl : Panel
    {
    }

    public class ExplorerBarItem
    {
        internal ExplorerBarGroup Group;
        internal Rectangle Bounds;
        private bool visible = true, enabled = true;
        private string text = "";
        private Image image;

        public string Key { get; set; } = "";
        public string ToolTipText { get; set; }
        public ItemType ItemType { get; set; }
        public string Text { get { return text; } set { text = value; Changed(); } }
        public Image Image { get { return image; } set { image = value; Changed(); } }
        public bool Visible { get { return visible; } set { visible = value; Changed(); } }
        public bool Enabled { get { return enabled; } set { enabled = value; Changed(); } }

        private void Changed() { Group?.Changed(); }
    }

    public class ExplorerBarGroup
    {
        internal ExplorerBar Bar;
        internal Rectangle HeaderBounds;
        private bool expanded = true, visible = true;
        private string text = "";
        private Image image;
        private ExplorerBarContainerControl containerControl;
        private int containerHeight = 100;

        public ExplorerBarGroup() { Items = new ExplorerBarItemCollection(this); }

        public string Key { get; set; } = "";
        public string TagString { get; set; }
        public ExplorerBarItemCollection Items { get; }
        public bool Expandable { get; set; } = true;
        public bool ShowCloseButton { get; set; }
        public bool Container { get; set; }
        public int ImageIndex { get; set; } = -1;
        public Icon Icon { get; set; }
        public ImageDrawMode BackgroundImageDrawMode { get; set; }
        public string Text { get { return text; } set { text = value; Changed(); } }
        public Image Image { get { return image; } set { image = value; Changed(); } }
        public bool Visible { get { return visible; } set { visible = value; Changed(); } }

        /// <summary>Opens or closes the group (no events are raised when code sets it).</summary>
        public bool Expanded { get { return expanded; } set { expanded = value; Changed(); } }

        /// <summary>The control a container group shows; its height is the group's height.</summary>
        public ExplorerBarContainerControl ContainerControl
        {
            get { return containerControl; }
            set
            {
                if (containerControl != null) containerControl.Resize -= OnContainerResize;
                containerControl = value;
                if (value != null)
                {
                    value.Height = containerHeight;
                    value.Resize += OnContainerResize;
                }
                Changed();
            }
        }

        public int ContainerHeight
        {
            get { return containerHeight; }
            set
            {
                containerHeight = value;
                if (containerControl != null) containerControl.Height = value;
            }
        }

        private void OnContainerResize(object sender, EventArgs e) { Changed(); }

        internal void Changed() { Bar?.LayoutGroups(); }

        internal Image HeaderImage()
        {
            if (image != null) return image;
            if (Icon != null) return Icon.ToBitmap();
            var list = Bar?.ImageList;
            return list != null && ImageIndex >= 0 && ImageIndex < list.Images.Count ? list.Images[ImageIndex] : null;
        }
    }

    /// <summary>Items of a group, found by index or by key.</summary>
    public class ExplorerBarItemCollection : Janus.Windows.GridEX.GridEXKeyedList<ExplorerBarItem>
    {
        private readonly ExplorerBarGroup group;

        internal ExplorerBarItemCollection(ExplorerBarGroup group) : base(i => i.Key) { this.group = group; }

        public ExplorerBarItem this[string key] => Find(key);

        public void Add(ExplorerBarItem item)
        {
            item.Group = group;
            Items.Add(item);
            group.Changed();
        }

        public void AddRange(ExplorerBarItem[] range) { foreach (var item in range) Add(item); }
    }

    /// <summary>Groups of the bar, found by index or by key.</summary>
    public class ExplorerBarGroupCollection : Janus.Windows.GridEX.GridEXKeyedList<ExplorerBarGroup>
    {
        private readonly ExplorerBar bar;

        internal ExplorerBarGroupCollection(ExplorerBar bar) : base(g => g.Key) { this.bar = bar; }

        public ExplorerBarGroup this[string key] => Find(key);

        public void Add(ExplorerBarGroup group)
        {
            group.Bar = bar;
            Items.Add(group);
            bar.LayoutGroups();
        }

        public void AddRange(ExplorerBarGroup[] range) { foreach (var group in range) Add(group); }
    }

    public class ItemEventArgs : EventArgs
    {
        public ItemEventArgs(ExplorerBarItem item) { Item = item; }
        public ExplorerBarItem Item { get; }
    }

    public class GroupEventArgs : EventArgs
    {
        public GroupEventArgs(ExplorerBarGroup group) { Group = group; }
        public ExplorerBarGroup Group { get; }
    }

    public class GroupCancelEventArgs : CancelEventArgs
    {
        public GroupCancelEventArgs(ExplorerBarGroup group) { Group = group; }
        public ExplorerBarGroup Group { get; }
    }

    public class ExplorerBar : Panel, ISupportInitialize
    {
        private const int Gap = 8, HeaderHeight = 25, ItemHeight = 22, SeparatorHeight = 9;
        private bool initializing, laying;
        private ExplorerBarItem hot;
        private readonly ToolTip toolTip = new ToolTip();

        public ExplorerBar()
        {
            Groups = new ExplorerBarGroupCollection(this);
            AutoScroll = true;
            DoubleBuffered = true;
            BackColor = Color.FromArgb(214, 223, 247);
        }

        public event EventHandler<ItemEventArgs> ItemClick;
        public event EventHandler<GroupEventArgs> GroupExpanded;
        public event EventHandler<GroupCancelEventArgs> GroupExpanding;

        public ExplorerBarGroupCollection Groups { get; }
        public StateStyles GroupsStateStyles { get; } = new StateStyles();
        public StateStyles ItemsStateStyles { get; } = new StateStyles();
        public Effect Effect { get; set; }
        public ThemedArea ThemedAreas { get; set; }
        public int GroupSeparation { get; set; } = Gap;
        public ImageList ImageList { get; set; }
        /// <summary>
        /// A plain stored value in this stub: setting it does not scroll the bar, and reading it
        /// does not report AutoScrollPosition, unlike Janus, where this property is the bar's
        /// vertical scroll position.
        /// </summary>
        public int VerticalScrollPosition { get; set; }

        void ISupportInitialize.BeginInit() { initializing = true; }

        void ISupportInitialize.EndInit()
        {
            initializing = false;
            LayoutGroups();
        }

        protected override void OnClientSizeChanged(EventArgs e)
        {
            base.OnClientSizeChanged(e);
            LayoutGroups();
        }

        /// <summary>Places the group headers, items and container controls one under the other.</summary>
        internal void LayoutGroups()
        {
            if (initializing || laying) return;
            laying = true;
            try
            {
                var width = Math.Max(ClientSize.Width - 2 * Gap, 20);
                var scroll = AutoScrollPosition.Y;
                var y = GroupSeparation;
                foreach (var group in Groups)
                {
                    var control = group.ContainerControl;
                    if (!group.Visible)
                    {
                        if (control != null) control.Visible = false;
                        continue;
                    }
                    group.HeaderBounds = new Rectangle(Gap, y, width, HeaderHeight);
                    y += HeaderHeight;
                    if (group.Container && control != null)
                    {
                        if (group.Expanded)
                        {
                            control.Bounds = new Rectangle(Gap, y + scroll, width, control.Height);
                            control.Visible = true;
                            y += control.Height;
                        }
                        else control.Visible = false;
                    }
                    else if (group.Expanded)
                    {
                        foreach (var item in group.Items)
                        {
                            if (!item.Visible) continue;
                            var h = item.ItemType == ItemType.Separator ? SeparatorHeight : ItemHeight;
                            item.Bounds = new Rectangle(Gap, y, width, h);
                            y += h;
                        }
                        y += 4;
                    }
                    y += GroupSeparation;
                }
                AutoScrollMinSize = new Size(0, y);
            }
            finally { laying = false; }
            Invalidate();
        }

        private IEnumerable<ExplorerBarItem> ShownItems()
        {
            foreach (var group in Groups)
                if (group.Visible && group.Expanded && !(group.Container && group.ContainerControl != null))
                    foreach (var item in group.Items)
                        if (item.Visible) yield return item;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            g.TranslateTransform(0, AutoScrollPosition.Y);
            var groupStyle = GroupsStateStyles.FormatStyle;
            var itemStyle = ItemsStateStyles.FormatStyle;
            var groupFont = groupStyle.Font ?? Font;
            var itemFont = itemStyle.Font ?? Font;
            using (var boldFont = new Font(groupFont, FontStyle.Bold))
            using (var hotFont = new Font(itemFont, ItemsStateStyles.HotFormatStyle.FontBold == TriState.True ? FontStyle.Bold | FontStyle.Underline : FontStyle.Underline))
            {
                foreach (var group in Groups)
                {
                    if (!group.Visible) continue;
                    var r = group.HeaderBounds;
                    Fill(g, r, groupStyle.BackColor, groupStyle.BackColorGradient, SystemColors.Highlight);
                    var x = r.X + 6;
                    var image = group.HeaderImage();
                    if (image != null)
                    {
                        g.DrawImage(image, x, r.Y + (r.Height - 16) / 2, 16, 16);
                        x += 20;
                    }
                    var fore = groupStyle.ForeColor.IsEmpty ? SystemColors.HighlightText : groupStyle.ForeColor;
                    TextRenderer.DrawText(g, group.Text, boldFont, new Rectangle(x, r.Y, r.Right - x - 20, r.Height), fore,
                        TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                    using (var pen = new Pen(fore, 2))
                    {
                        var cx = r.Right - 12;
                        var cy = r.Y + r.Height / 2;
                        if (group.ShowCloseButton)
                        {
                            g.DrawLine(pen, cx - 4, cy - 4, cx + 4, cy + 4);
                            g.DrawLine(pen, cx - 4, cy + 4, cx + 4, cy - 4);
                        }
                        else if (group.Expandable)
                        {
                            var d = group.Expanded ? -3 : 3;
                            g.DrawLines(pen, new[] { new Point(cx - 4, cy - d / 2), new Point(cx, cy + d), new Point(cx + 4, cy - d / 2) });
                        }
                    }
                }
                foreach (var item in ShownItems())
                {
                    var r = item.Bounds;
                    Fill(g, r, itemStyle.BackColor, itemStyle.BackColorGradient, SystemColors.Window);
                    if (item.ItemType == ItemType.Separator)
                    {
                        g.DrawLine(SystemPens.ControlDark, r.X + 8, r.Y + r.Height / 2, r.Right - 8, r.Y + r.Height / 2);
                        continue;
                    }
                    var x = r.X + 8;
                    if (item.Image != null)
                    {
                        g.DrawImage(item.Image, x, r.Y + (r.Height - 16) / 2, 16, 16);
                    }
                    x += 22;
                    var color = !item.Enabled ? SystemColors.GrayText
                        : itemStyle.ForeColor.IsEmpty ? Color.FromArgb(33, 93, 198) : itemStyle.ForeColor;
                    TextRenderer.DrawText(g, item.Text, item == hot && item.Enabled ? hotFont : itemFont,
                        new Rectangle(x, r.Y, r.Right - x, r.Height), color, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                }
            }
        }

        /// <summary>
        /// Here the gradient always runs top to bottom and is drawn whenever a gradient colour is
        /// set, because the style's BackgroundGradientMode is never read; Janus draws no gradient
        /// when that mode is None and runs it in the direction the mode names.
        /// </summary>
        private static void Fill(Graphics g, Rectangle r, Color back, Color gradient, Color fallback)
        {
            if (back.IsEmpty) back = fallback;
            if (gradient.IsEmpty)
                using (var brush = new SolidBrush(back)) g.FillRectangle(brush, r);
            else
                using (var brush = new LinearGradientBrush(r, back, gradient, LinearGradientMode.Vertical)) g.FillRectangle(brush, r);
        }

        private Point ContentPoint(Point p) => new Point(p.X, p.Y - AutoScrollPosition.Y);

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            var p = ContentPoint(e.Location);
            ExplorerBarItem over = null;
            foreach (var item in ShownItems())
                if (item.ItemType == ItemType.Item && item.Bounds.Contains(p)) over = item;
            if (over != hot)
            {
                hot = over;
                Cursor = hot != null && hot.Enabled ? Cursors.Hand : Cursors.Default;
                toolTip.SetToolTip(this, hot?.ToolTipText);
                Invalidate();
            }
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            hot = null;
            Invalidate();
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Button != MouseButtons.Left) return;
            var p = ContentPoint(e.Location);
            foreach (var group in Groups)
            {
                if (!group.Visible || !group.HeaderBounds.Contains(p)) continue;
                if (group.ShowCloseButton && p.X > group.HeaderBounds.Right - 22) group.Visible = false;
                else if (group.Expanded && group.Expandable) group.Expanded = false;
                else if (!group.Expanded)
                {
                    var expanding = new GroupCancelEventArgs(group);
                    GroupExpanding?.Invoke(this, expanding);
                    if (expanding.Cancel) return;
                    group.Expanded = true;
                    GroupExpanded?.Invoke(this, new GroupEventArgs(group));
                }
                return;
            }
            foreach (var item in ShownItems())
                if (item.ItemType == ItemType.Item && item.Enabled && item.Bounds.Contains(p))
                {
                    ItemClick?.Invoke(this, new ItemEventArgs(item));
                    return;
                }
        }
    }
}
