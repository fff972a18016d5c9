// Stand-in for Resco.Controls.DetailView (a list of labelled editors) and its items:
// own code written from the calls in JalleDex's CSettings and frmOptions, only the members those calls use.
using System;
using System.Collections.ObjectModel;
using System.Windows.Forms;

namespace Resco.Controls
{
    /// <summary>
    /// Adding an item to the view's collection places its caption and editor controls on the panel
    /// in rows and sets the item's owner. Only after that does an edit in the editor raise the
    /// view's ItemChanged event. Before the item is added, edits raise nothing.
    /// </summary>
    public class ItemEventArgs : EventArgs
    {
        public ItemEventArgs(Item item) { Item = item; }
        public Item Item { get; private set; }
    }

    // One labelled line: the label on the left, the editor on the right.
    public abstract class Item
    {
        internal readonly Label Caption = new Label { AutoEllipsis = true };
        internal readonly Control Editor;
        internal DetailView Owner;
        bool quiet;

        protected Item(Control editor) { Editor = editor; }

        public string Name;
        public string Label { get { return Caption.Text; } set { Caption.Text = value; } }

        // Changes made through the properties are not the user's: they raise no ItemChanged.
        protected void Quietly(Action set) { quiet = true; try { set(); } finally { quiet = false; } }
        protected void Changed(object sender, EventArgs e) { if (!quiet && Owner != null) Owner.OnItemChanged(this); }
    }

    public class ItemTextBox : Item
    {
        public ItemTextBox() : base(new TextBox()) { Editor.TextChanged += Changed; }
        public string Text { get { return Editor.Text; } set { Quietly(() => Editor.Text = value); } }
    }

    public class ItemComboBox : Item
    {
        ComboBox Box { get { return (ComboBox)Editor; } }
        public ItemComboBox() : base(new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList }) { Box.SelectedIndexChanged += Changed; }
        public ComboBox.ObjectCollection Items { get { return Box.Items; } }
        public int SelectedIndex { get { return Box.SelectedIndex; } set { Quietly(() => Box.SelectedIndex = value); } }
        public string Text { get { return Box.SelectedIndex < 0 ? "" : Box.GetItemText(Box.SelectedItem); } }
    }

    public class ItemCheckBox : Item
    {
        CheckBox Box { get { return (CheckBox)Editor; } }
        public ItemCheckBox() : base(new CheckBox()) { Box.CheckedChanged += Changed; }
        // Any value but 0 is checked; a checked box reads 1.
        public int CheckState { get { return Box.Checked ? 1 : 0; } set { Quietly(() => Box.Checked = value != 0); } }
    }

    public class ItemNumeric : Item
    {
        NumericUpDown Box { get { return (NumericUpDown)Editor; } }
        public ItemNumeric() : base(new NumericUpDown { Minimum = int.MinValue, Maximum = int.MaxValue }) { Box.ValueChanged += Changed; }
        public decimal NumericValue { get { return Box.Value; } set { Quietly(() => Box.Value = value); } }
    }

    public class ItemCollection : Collection<Item>
    {
        readonly DetailView owner;
        internal ItemCollection(DetailView owner) { this.owner = owner; }

        public Item this[string name] { get { foreach (Item i in this) if (i.Name == name) return i; return null; } }

        protected override void InsertItem(int index, Item item)
        {
            base.InsertItem(index, item);
            item.Owner = owner;
            owner.Controls.Add(item.Caption);
            owner.Controls.Add(item.Editor);
            owner.PerformLayout();
        }
    }

    public class DetailView : Panel
    {
        const int LineHeight = 24;
        public ItemCollection Items { get; private set; }
        public event EventHandler<ItemEventArgs> ItemChanged;

        public DetailView() { Items = new ItemCollection(this); AutoScroll = true; }

        internal void OnItemChanged(Item item) { if (ItemChanged != null) ItemChanged(this, new ItemEventArgs(item)); }

        // Items stacked in the order added; the panel scrolls when they don't fit.
        protected override void OnLayout(LayoutEventArgs e)
        {
            bool tall = Items.Count * LineHeight + 4 > Height;
            int w = Width - (tall ? SystemInformation.VerticalScrollBarWidth : 0), split = w * 9 / 20, y = AutoScrollPosition.Y + 2;
            foreach (Item i in Items)
            {
                i.Caption.SetBounds(2, y + 3, split - 4, LineHeight - 4);
                i.Editor.SetBounds(split, y, w - split - 2, LineHeight - 2);
                y += LineHeight;
            }
            base.OnLayout(e);
        }
    }
}
