// Stand-in for DevExpress.XtraLayout (commercial, not served): layout items show and hide their controls,
// regular groups keep the designer's places (hidden items give their room to the ones after them, items
// on the right or bottom edge stretch, captions and labels get the room their text needs in the machine's
// font), flow groups flow their visible items in rows.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraLayout.Utils;

namespace DevExpress.XtraLayout.Utils
{
    public enum LayoutVisibility { Always, Never, OnlyInCustomization, OnlyInRuntime, AlwaysHidden }
    public enum LayoutMode { Regular, Flow, Table }

    public struct Padding
    {
        public Padding(int all) : this(all, all, all, all) { }
        public Padding(int left, int right, int top, int bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public int Left { get; set; }
        public int Right { get; set; }
        public int Top { get; set; }
        public int Bottom { get; set; }
    }
}

namespace DevExpress.XtraLayout
{
    public enum SizeConstraintsType { Default, SupportHorzAlignment, Custom }

    public class OptionsCustomizationForm
    {
        public Rectangle? DesignTimeCustomizationFormPositionAndSize { get; set; }
    }

    public class OptionsView
    {
        public Color ItemBorderColor { get; set; }
    }

    public class OptionsTableLayoutItem
    {
        public int ColumnIndex { get; set; }
    }

    public abstract class BaseLayoutItem : System.ComponentModel.Component, System.ComponentModel.ISupportInitialize
    {
        LayoutVisibility visibility;
        internal LayoutControlGroup ParentGroup;

        string text;
        public string Name { get; set; }
        public string Text { get { return text; } set { text = value; Owner?.Relayout(); } }
        public bool TextVisible { get; set; } = true;
        public Size TextSize { get; set; }
        public Point Location { get; set; }
        public Size Size { get; set; }
        public Size MinSize { get; set; }
        public Size MaxSize { get; set; }
        public SizeConstraintsType SizeConstraintsType { get; set; }
        public Utils.Padding Padding { get; set; } = new Utils.Padding(2);
        public Utils.Padding Spacing { get; set; }
        public bool AllowHotTrack { get; set; }
        public AppearanceObject AppearanceItemCaption { get; } = new AppearanceObject();
        public OptionsTableLayoutItem OptionsTableLayoutItem { get; } = new OptionsTableLayoutItem();
        public int Width { get { return Size.Width; } set { Size = new Size(value, Size.Height); } }
        public int Height { get { return Size.Height; } set { Size = new Size(Size.Width, value); } }

        public LayoutVisibility Visibility
        {
            get { return visibility; }
            set { visibility = value; Owner?.Relayout(); }
        }

        /// <summary>Always and OnlyInRuntime show the item; the others hide it.</summary>
        public bool Shown
        {
            get { return (visibility == LayoutVisibility.Always || visibility == LayoutVisibility.OnlyInRuntime) && (ParentGroup == null || ParentGroup.Shown); }
        }

        internal LayoutControl Owner
        {
            get { return ParentGroup != null ? ParentGroup.Owner : (this as LayoutControlGroup)?.RootOf; }
        }

        /// <summary>The size the item asks for: its own, kept between MinSize and MaxSize when they are custom.</summary>
        internal Size Preferred
        {
            get
            {
                Size s = Size;
                if (SizeConstraintsType == SizeConstraintsType.Custom)
                {
                    if (MinSize.Width > 0) s.Width = Math.Max(s.Width, MinSize.Width);
                    if (MinSize.Height > 0) s.Height = Math.Max(s.Height, MinSize.Height);
                    if (MaxSize.Width > 0) s.Width = Math.Min(s.Width, MaxSize.Width);
                    if (MaxSize.Height > 0) s.Height = Math.Min(s.Height, MaxSize.Height);
                }
                return s;
            }
        }

        /// <summary>The height that the item's texts need, padding included: more than its Size when the font is larger.</summary>
        internal virtual int TextHeight { get { return 0; } }

        internal abstract void Arrange(Rectangle bounds);
        internal abstract void Hide();

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class LayoutControlItem : BaseLayoutItem
    {
        Control control;
        Label caption;

        public Size ControlMaxSize { get; set; }

        public Control Control
        {
            get { return control; }
            set
            {
                control = value;
                if (Owner != null && control != null && control.Parent != Owner) Owner.Controls.Add(control);
                Owner?.Relayout();
            }
        }

        bool HasCaption { get { return TextVisible && !string.IsNullOrEmpty(Text); } }

        /// <summary>A caption and a label's text get the height they need in the owner's font.</summary>
        internal override int TextHeight
        {
            get
            {
                if (control == null) return 0;
                int text = HasCaption ? TextRenderer.MeasureText(Text, Owner.Font).Height : 0;
                XtraEditors.LabelControl label = control as XtraEditors.LabelControl;
                if (label != null && label.AutoSizeMode != XtraEditors.LabelAutoSizeMode.Vertical && label.Text != "")
                    text = Math.Max(text, TextRenderer.MeasureText(label.Text, label.Font).Height);
                return text == 0 ? 0 : text + Padding.Top + Padding.Bottom;
            }
        }

        internal override void Arrange(Rectangle bounds)
        {
            if (control == null) return;
            Rectangle inner = new Rectangle(bounds.X + Padding.Left, bounds.Y + Padding.Top, Math.Max(0, bounds.Width - Padding.Left - Padding.Right), Math.Max(0, bounds.Height - Padding.Top - Padding.Bottom));
            if (HasCaption)
            {
                if (caption == null) { caption = new Label { AutoSize = false, BackColor = Color.Transparent, TextAlign = ContentAlignment.MiddleLeft }; Owner.Controls.Add(caption); }
                // The captions of a group are as wide as the widest text among them, and line up.
                int w = ParentGroup.Items.OfType<LayoutControlItem>().Where(i => i.Shown && i.HasCaption).Max(i => Math.Max(i.TextSize.Width, TextRenderer.MeasureText(i.Text, caption.Font).Width));
                caption.Text = Text;
                caption.Bounds = new Rectangle(inner.X, inner.Y, w, inner.Height);
                caption.Visible = true;
                inner = new Rectangle(inner.X + w + 5, inner.Y, Math.Max(0, inner.Width - w - 5), inner.Height);
            }
            if (ControlMaxSize.Width > 0) inner.Width = Math.Min(inner.Width, ControlMaxSize.Width);
            if (ControlMaxSize.Height > 0) inner.Height = Math.Min(inner.Height, ControlMaxSize.Height);
            control.Bounds = inner;
            control.Visible = true;
        }

        internal override void Hide()
        {
            if (control != null) control.Visible = false;
            if (caption != null) caption.Visible = false;
        }
    }

    public class EmptySpaceItem : BaseLayoutItem
    {
        internal override void Arrange(Rectangle bounds) { }
        internal override void Hide() { }
    }

    public class SimpleSeparator : EmptySpaceItem { }

    public class LayoutGroupItemCollection : List<BaseLayoutItem>
    {
        readonly LayoutControlGroup group;
        internal LayoutGroupItemCollection(LayoutControlGroup group) { this.group = group; }

        public new void Add(BaseLayoutItem item) { group.AddItem(item); }

        public new void AddRange(IEnumerable<BaseLayoutItem> items)
        {
            foreach (BaseLayoutItem item in items) group.AddItem(item);
        }
    }

    public class LayoutControlGroup : BaseLayoutItem
    {
        internal LayoutControl RootOf;

        public LayoutControlGroup()
        {
            Items = new LayoutGroupItemCollection(this);
            Padding = new Utils.Padding(0);
        }

        public LayoutGroupItemCollection Items { get; }
        public LayoutMode LayoutMode { get; set; }
        public bool GroupBordersVisible { get; set; } = true;
        public DefaultBoolean EnableIndentsWithoutBorders { get; set; }
        public GroupStyle GroupStyle { get; set; }
        public AppearanceObject AppearanceGroup { get; } = new AppearanceObject();

        public void AddItem(BaseLayoutItem item)
        {
            ((List<BaseLayoutItem>)Items).Add(item);
            item.ParentGroup = this;
            LayoutControlItem controlItem = item as LayoutControlItem;
            if (Owner != null && controlItem?.Control != null && controlItem.Control.Parent != Owner) Owner.Controls.Add(controlItem.Control);
            Owner?.Relayout();
        }

        public void Remove(BaseLayoutItem item)
        {
            item.Hide();
            ((List<BaseLayoutItem>)Items).Remove(item);
            item.ParentGroup = null;
            Owner?.Relayout();
        }

        internal IEnumerable<BaseLayoutItem> AllItems()
        {
            foreach (BaseLayoutItem item in Items)
            {
                yield return item;
                LayoutControlGroup group = item as LayoutControlGroup;
                if (group != null)
                    foreach (BaseLayoutItem inner in group.AllItems()) yield return inner;
            }
        }

        internal override void Hide()
        {
            foreach (BaseLayoutItem item in Items) item.Hide();
        }

        /// <summary>
        /// No group gets a border or a caption here, whatever GroupBordersVisible, GroupStyle or
        /// AppearanceGroup hold. DevExpress paints a group's border and caption when
        /// GroupBordersVisible is true.
        /// </summary>
        internal override void Arrange(Rectangle bounds)
        {
            Rectangle content = new Rectangle(bounds.X + Padding.Left, bounds.Y + Padding.Top, Math.Max(0, bounds.Width - Padding.Left - Padding.Right), Math.Max(0, bounds.Height - Padding.Top - Padding.Bottom));
            // Any mode other than Flow goes through ArrangeRegular. A Table group therefore keeps
            // each item's designer Location and Size and ignores OptionsTableLayoutItem.
            // DevExpress instead places a Table group's items in its rows and columns.
            if (LayoutMode == LayoutMode.Flow) ArrangeFlow(content); else ArrangeRegular(content);
        }

        void ArrangeFlow(Rectangle content)
        {
            int x = content.X, y = content.Y, rowHeight = 0;
            foreach (BaseLayoutItem item in Items)
            {
                if (!item.Shown) { item.Hide(); continue; }
                Size size = item.Preferred;
                if (x > content.X && x + size.Width > content.Right) { x = content.X; y += rowHeight; rowHeight = 0; }
                item.Arrange(new Rectangle(new Point(x, y), size));
                x += size.Width;
                rowHeight = Math.Max(rowHeight, size.Height);
            }
            Owner.AutoScrollMinSize = new Size(0, y + rowHeight - Owner.AutoScrollPosition.Y);
        }

        void ArrangeRegular(Rectangle content)
        {
            int designWidth = Math.Max(1, Size.Width - Padding.Left - Padding.Right);
            int designHeight = Math.Max(1, Size.Height - Padding.Top - Padding.Bottom);
            if (Size.IsEmpty) { designWidth = content.Width; designHeight = content.Height; }
            // A row whose texts need more height than the designer gave grows, and pushes the rows below it down.
            Dictionary<int, int> growth = Items.Where(i => i.Shown).GroupBy(i => i.Location.Y + i.Size.Height).ToDictionary(r => r.Key, r => r.Max(i => Math.Max(0, i.TextHeight - i.Size.Height)));
            foreach (BaseLayoutItem item in Items)
            {
                if (!item.Shown) { item.Hide(); continue; }
                Rectangle design = new Rectangle(item.Location, item.Size);
                int top = design.Y + growth.Where(r => r.Key <= design.Y).Sum(r => r.Value);
                // Hidden items in the same row give their width to the items after them.
                int shift = Items.Where(h => !h.Shown && !(h is EmptySpaceItem) && h.Location.X < design.X && h.Location.Y < design.Bottom && h.Location.Y + h.Size.Height > design.Y).Sum(h => h.Size.Width);
                int left = design.X - shift;
                int right = design.Right >= designWidth - 2 ? content.Width : design.Right - shift;
                int bottom = design.Bottom >= designHeight - 2 ? content.Height : top + design.Height + growth[design.Bottom];
                Size preferred = item.Preferred;
                int width = right - left, height = bottom - top;
                if (item.SizeConstraintsType == SizeConstraintsType.Custom)
                {
                    if (item.MaxSize.Width > 0) width = Math.Min(width, preferred.Width);
                    if (item.MaxSize.Height > 0) height = Math.Min(height, preferred.Height);
                }
                item.Arrange(new Rectangle(content.X + left, content.Y + top, Math.Max(0, width), Math.Max(0, height)));
            }
        }
    }

    /// <summary>A panel that places the controls of its Root group's items.</summary>
    public class LayoutControl : Panel, System.ComponentModel.ISupportInitialize
    {
        LayoutControlGroup root;
        int updating;

        public LayoutControl() { AutoScroll = true; }

        public OptionsCustomizationForm OptionsCustomizationForm { get; } = new OptionsCustomizationForm();
        public OptionsView OptionsView { get; } = new OptionsView();
        public List<BaseLayoutItem> HiddenItems { get; } = new List<BaseLayoutItem>();
        /// <summary>
        /// The value is only stored, and no customization is ever offered. In DevExpress,
        /// AllowCustomization set to true lets the user open the layout customization at runtime.
        /// </summary>
        public bool AllowCustomization { get; set; }

        public LayoutControlGroup Root
        {
            get { return root; }
            set { root = value; root.RootOf = this; Relayout(); }
        }

        public LayoutControlItem GetItemByControl(Control control)
        {
            return root?.AllItems().Concat(HiddenItems).OfType<LayoutControlItem>().FirstOrDefault(i => i.Control == control);
        }

        public void BeginUpdate() { updating++; }
        public void EndUpdate() { if (updating > 0) updating--; Relayout(); }
        public void BestFit() { Relayout(); }
        public void BeginInit() { updating++; }
        public void EndInit() { EndUpdate(); }

        internal void Relayout()
        {
            if (updating > 0 || root == null) return;
            foreach (LayoutControlItem hidden in HiddenItems.OfType<LayoutControlItem>()) hidden.Hide();
            Rectangle area = ClientRectangle;
            if (root.LayoutMode == LayoutMode.Flow || root.Items.OfType<LayoutControlGroup>().Any(g => g.LayoutMode == LayoutMode.Flow))
                area.Width -= SystemInformation.VerticalScrollBarWidth;
            area.Offset(AutoScrollPosition);
            root.Arrange(area);
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Relayout();
        }
    }
}
