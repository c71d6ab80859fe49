using System;
using System.Windows.Forms;

namespace PartNester4
{
    public partial class AboutBox1
    {
        private void AboutBox1_Load(object sender, EventArgs e)
        {
            var info = My.MyProject.Application.Info;
            // When no title is set, the assembly name without its extension is used instead.
            string title = string.IsNullOrEmpty(info.Title) ? System.IO.Path.GetFileNameWithoutExtension(info.AssemblyName) : info.Title;
            Text = "About " + title;
            LabelProductName.Text = info.ProductName;
            LabelVersion.Text = "Version " + info.Version.ToString();
            LabelCopyright.Text = info.Copyright;
            LabelCompanyName.Text = info.CompanyName;
            TextBoxDescription.Text = info.Description;
        }

        private void OKButton_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
