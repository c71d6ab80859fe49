/*
 * Opens a separate editor for the text of frmPost's TB box. On load it copies that text into
 * synEdit and builds its own context menu from the captions of frmPost's menu, and clicking any of
 * those items inserts its caption at the caret. Edits reach TB only when the form closes, through
 * FormClosed.
 */
namespace PartNester4
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Runtime.CompilerServices;
    using System.Linq;
    using System.Windows.Forms;
    using PartNester4.My;

    public partial class frmPostEdit : System.Windows.Forms.Form
    {
        public frmPostEdit()
        {
            Activated += frmPostEdit_Activated;
            FormClosed += frmPostEdit_FormClosed;
            Load += frmPostEdit_Load;
            this.Resize += frmPostEdit_Resize;
            InitializeComponent();
        }

        private void frmPostEdit_Activated(object sender, EventArgs e)
        {
        }

        private void frmPostEdit_FormClosed(object sender, FormClosedEventArgs e)
        {
            MyProject.Forms.frmPost.TB.Text = synEdit.Text;
        }

        private void frmPostEdit_Load(object sender, EventArgs e)
        {
            int i;
            int lastItem;
            ContextMenuStrip1.Items.Clear();
            Console.WriteLine("Count = " + Conversions.ToString(MyProject.Forms.frmPost.ContextMenuStrip1.Items.Count));
            lastItem = MyProject.Forms.frmPost.ContextMenuStrip1.Items.Count - 1;
            // The loop starts at index 1, so frmPost's first menu item is skipped: with 5 items,
            // only captions 1 to 4 are copied.
            for (i = 1; i <= lastItem; i++)
            {
                Console.WriteLine(MyProject.Forms.frmPost.ContextMenuStrip1.Items[i].Text);
                ContextMenuStrip1.Items.Add(MyProject.Forms.frmPost.ContextMenuStrip1.Items[i].Text);
            }

            ResizeMe();
            // Click handlers are attached here, after the items exist. The cast to
            // ToolStripMenuItem relies on Add(string) creating menu items.
            foreach (ToolStripMenuItem c in ContextMenuStrip1.Items)
            {
                Console.WriteLine(c);
                c.Click += cMenu_Click;
            }

            ContextMenuStrip1.MouseClick += txtMouseClick;
            // Mono's TextBox keeps its own edit menu ahead of ContextMenuStrip (see frmPost_Load).
            synEdit.ContextMenu = null;
            synEdit.Text = MyProject.Forms.frmPost.TB.Text;
        }

        private void txtMouseClick(object sender, MouseEventArgs e)
        {
        }

        private void cMenu_Click(object sender, EventArgs e)
        {
            var result = ((ToolStripMenuItem)sender).Text;
            int pos = synEdit.SelectionStart;
            // The "[Script]" caption inserts a script template instead of its own text.
            if (result != "[Script]")
            {
                synEdit.Text = synEdit.Text.Insert(pos, result);
                // Replacing Text moves the caret, so it is put back just after the inserted text.
                // For example, pos 3 plus "abc" gives 6.
                synEdit.SelectionStart = pos + result.Length;
            }
            else
            {
                string script = "<StartScript>" + ControlChars.CrLf + "   GetValue = 2+2" + ControlChars.CrLf + "</StartScript>" + ControlChars.CrLf;
                synEdit.Text = synEdit.Text.Insert(pos, script);
                synEdit.SelectionStart = pos + script.Length;
            }
        }

        private void frmPostEdit_Resize(object sender, EventArgs e)
        {
            ResizeMe();
        }

        private void ResizeMe()
        {
            // Keeps the box 40 by 60 pixels smaller than the outer form size. Load also calls this
            // so the first layout matches.
            synEdit.Width = this.Width - 40;
            synEdit.Height = this.Height - 60;
        }
    }
}
