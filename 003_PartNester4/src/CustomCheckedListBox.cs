using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace PartNester4
{
    public class CustomCheckedListBox : CheckedListBox
    {
        /// <summary>
        /// Colours are keyed by item index, not by item. Inserting or removing items leaves each
        /// colour on the old index.
        /// </summary>
        private Dictionary<int, Color> itemColors = new Dictionary<int, Color>();
        /// <summary>
        /// One flag for the whole control: the last SetItemColor call decides bold for every item.
        /// </summary>
        private bool isBold = false; // A single flag for bold status

        public CustomCheckedListBox()
        {
        }

        // Method to set item colors
        public void SetItemColor(int index, Color color, bool bold)
        {
            // Indexes outside the current item range are ignored silently, and no colour is
            // stored.
            if (index >= 0 && index < Items.Count)
            {
                itemColors[index] = color;
                // This overwrites the bold state for all items, not just the item at this index.
                isBold = bold; // Store the bold flag
                this.Invalidate(); // Required to redraw colors
            }
        }

        // This method overrides the OnDrawItem event of the CheckedListBox.
        // It responds to the DrawItemEventArgs passed in 'e' and lets you
        // customize how an item will be displayed in the control.
        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            // The framework can pass -1, for example when the list has no items. Items[-1] would
            // throw.
            if (e.Index < 0)
            {
                return;
            }

            string itemText = Items[e.Index].ToString();
            // Items with no stored colour use the control's ForeColor.
            Color itemColor = itemColors.ContainsKey(e.Index) ? itemColors[e.Index] : this.ForeColor;

            // 1. Draw the background and the check box in its current state
            e.DrawBackground();
            bool isChecked = this.GetItemChecked(e.Index);
            // The box is drawn at the item's top-left corner, and the itemText rectangle below starts
            // 20 px to its right to clear it.
            CheckBoxRenderer.DrawCheckBox(e.Graphics, new Point(e.Bounds.Left, e.Bounds.Top),
                                          !isChecked ? System.Windows.Forms.VisualStyles.CheckBoxState.UncheckedNormal : System.Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal);

            // 2. Now, define where the itemText should go (to the right of the box)
            Rectangle textPos = new Rectangle(e.Bounds.Left + 20, e.Bounds.Top, e.Bounds.Width - 20, e.Bounds.Height);

            // 3. Set the font based on the 'isBold' flag
            Font font;
            if (isBold)
            {
                // Use a bold font
                font = new Font("Arial", 10f, FontStyle.Bold);
                // In bold mode the stored colour is ignored and the itemText is always black.
                itemColor = Color.Black;
            }
            else
            {
                // Use the normal font
                font = new Font("Arial", 8.5f, FontStyle.Regular);
            }

            // 4. Draw the itemText using the specified color and the positioned rectangle
            using (SolidBrush brush = new SolidBrush(itemColor))
            {
                e.Graphics.DrawString(itemText, font, brush, textPos);
            }

            // This draws the focus rectangle only when the item has focus, so it goes last to sit
            // over the itemText.
            e.DrawFocusRectangle();
        }

        // Override OnMeasureItem to give space for the bold text
        protected override void OnMeasureItem(MeasureItemEventArgs e)
        {
            // Increase item height to accommodate the bold font, if needed
            e.ItemHeight = Math.Max(e.ItemHeight, 16);
            // The height is raised to at least 16 px before the base handler runs, to fit the
            // larger 10pt bold font.
            base.OnMeasureItem(e);
        }
    }
}
