// Stand-in for the RadDropDownList control of the Telerik.WinControls library (commercial, not on any package registry):
// a plain owner-drawn ComboBox whose items show their image and text. Only the members the Visual Basic part uses.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Telerik.WinControls.UI.Data;

namespace Telerik.WinControls
{
    public enum RadDropDownStyle { DropDownList }
}

namespace Telerik.WinControls.UI.Data
{
    public class PositionChangedEventArgs : EventArgs
    {
    }

    public delegate void PositionChangedEventHandler(object sender, PositionChangedEventArgs e);
}

namespace Telerik.WinControls.UI
{
    public class RadListDataItem
    {
        public RadListDataItem(string text) => Text = text;
        public string Text { get; }
        public Image Image { get; set; }
        public override string ToString() => Text;
    }

    /// <summary>The items of a RadDropDownList: the items of the list it shows.</summary>
    public class RadListDataItemCollection
    {
        readonly ComboBox combo;
        internal RadListDataItemCollection(ComboBox combo) => this.combo = combo;

        public RadListDataItem this[int index] => (RadListDataItem)combo.Items[index];

        public RadListDataItem Add(string text)
        {
            var item = new RadListDataItem(text);
            combo.Items.Add(item);
            return item;
        }

        public void Clear() => combo.Items.Clear();
    }

    public class RadDropDownList : Control, ISupportInitialize
    {
        readonly ComboBox combo = new ComboBox { Dock = DockStyle.Fill, DrawMode = DrawMode.OwnerDrawFixed, DropDownStyle = ComboBoxStyle.DropDownList };

        public event PositionChangedEventHandler SelectedIndexChanged;

        public RadDropDownList()
        {
            Items = new RadListDataItemCollection(combo);
            combo.DrawItem += DrawItem;
            combo.SelectedIndexChanged += (s, e) => SelectedIndexChanged?.Invoke(this, new PositionChangedEventArgs());
            Controls.Add(combo);
        }

        public RadListDataItemCollection Items { get; }

        public int SelectedIndex { get => combo.SelectedIndex; set => combo.SelectedIndex = value; }

        /// <summary>The one style the callers set; the list is always a drop-down list.</summary>
        public RadDropDownStyle DropDownStyle { get; set; }

        /// <summary>As tall as the list's own box, whatever height the layout asks for.</summary>
        protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified) =>
            base.SetBoundsCore(x, y, width, combo.PreferredHeight, specified);

        // Nothing waits for the end of initialization here.
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }

        void DrawItem(object sender, DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0)
            {
                RadListDataItem item = Items[e.Index];
                int x = e.Bounds.X + 2, side = e.Bounds.Height - 2;
                if (item.Image != null)
                {
                    e.Graphics.DrawImage(item.Image, new Rectangle(x, e.Bounds.Y + 1, side, side));
                    x += side + 2;
                }
                TextRenderer.DrawText(e.Graphics, item.Text, e.Font, new Point(x, e.Bounds.Y + 1), e.ForeColor);
            }
            e.DrawFocusRectangle();
        }
    }
}
