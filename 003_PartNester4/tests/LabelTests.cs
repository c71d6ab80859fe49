/*
 * Tests for label output and the label designer, driven through the program's shared main form.
 * Each test seeds the settings folder and shows the main form through OpenMain. It then swaps the
 * form's part list for rectangular parts built by Part and runs clsLabels.createLabels into a
 * fresh temp folder. The written bitmaps are read back, and DecodeDataMatrix reads the barcode
 * from the rectangle the template puts it in. The designer test also builds, saves and reloads a
 * template through the designer's own controls with AddField. Both tests put back the job's part
 * list and delete what they wrote in their finally blocks.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PartNester4.My;
using PartNester4_Labels;
using Xunit;
using ZXing;
using ZXing.Common;

namespace PartNester4.Tests
{
    public class LabelTests
    {
        /// <summary>
        /// Ensure runs before the form is first shown, so the settings folder is filled when the
        /// form loads. DoEvents then runs the messages that Show queued before the test reads the
        /// form.
        /// </summary>
        private static frmMain OpenMain()
        {
            SettingsSeed.Ensure();
            frmMain main = MyProject.Forms.frmMain;
            main.Show();
            Application.DoEvents();
            return main;
        }

        /// <summary>
        /// Builds a closed perimeter of four segments, from corner i to corner (i+1)%4, so the last
        /// one wraps back to the start. For w = 12 and l = 30 it runs (0,0) to (12,0) to (12,30) to
        /// (0,30) to (0,0).
        /// </summary>
        private static clsParts Part(string name, double w, double l, int sheet, bool waste = false)
        {
            var p = new clsParts { Part_Name = name, Material_Type = "Plywood", Width = w, Length = l, SheetNumber = sheet, isWaste = waste, File_Name = name + ".dxf" };
            var outline = new lstShape { isclosed = true, IsPerimeter = true, LayerName = "Outside" };
            double[,] c = { { 0, 0 }, { w, 0 }, { w, l }, { 0, l } };
            for (int i = 0; i < 4; i++)
                outline.Shape.Add(new clsXYZ { X1 = c[i, 0], Y1 = c[i, 1], X2 = c[(i + 1) % 4, 0], Y2 = c[(i + 1) % 4, 1] });
            p.Shapes.Add(outline);
            return p;
        }

        /// <summary>
        /// Widens the box by 10 px on every side, so (250,30,130,130) becomes (240,20,150,150). It
        /// then clips the box to the image, because Clone needs a rectangle inside the bitmap. The
        /// result is null when ZXing finds no Data Matrix in the crop.
        /// </summary>
        internal static string DecodeDataMatrix(Bitmap label, Rectangle box)
        {
            box.Inflate(10, 10);
            using (var crop = label.Clone(Rectangle.Intersect(box, new Rectangle(Point.Empty, label.Size)), label.PixelFormat))
            {
                var reader = new BarcodeReader { Options = new DecodingOptions { TryHarder = true, PossibleFormats = new List<BarcodeFormat> { BarcodeFormat.DATA_MATRIX } } };
                return reader.Decode(crop)?.Text;
            }
        }

        [Fact]
        public void CreateLabelsWithShippedTemplateWritesOneImagePerPartWithItsBarcode()
        {
            frmMain main = OpenMain();
            // The viewer holds the job's own list: it is put back after, as the next test's job finds it.
            List<clsParts> jobParts = main.Parts;
            main.Parts = new List<clsParts> { Part("Left Side", 12, 30, 1), Part("Waste", 5, 5, 1, waste: true), Part("Top", 15.5, 24, 2) };
            // A new GUID per run keeps repeated or parallel runs from writing into the same
            // folder.
            string dir = Path.Combine(Path.GetTempPath(), "pn4labels_" + Guid.NewGuid().ToString("N"));

            try
            {
                new clsLabels().createLabels(dir, "Plain");

                // Files are named by the part's index in main.Parts. The waste part at index 1
                // gets no file, so there is no 1.bmp. The names are sorted because GetFiles gives
                // no fixed order.
                Assert.Equal(new[] { "0.bmp", "2.bmp" }, Directory.GetFiles(dir).Select(Path.GetFileName).OrderBy(f => f));
                var box = new Rectangle(250, 30, 130, 130); // the AddBarCode field of Plain.xml
                using (var first = new Bitmap(Path.Combine(dir, "0.bmp")))
                using (var last = new Bitmap(Path.Combine(dir, "2.bmp")))
                {
                    Assert.Equal(new Size(400, 200), first.Size);
                    // The barcode holds name;material;width;sheet, with the width written without
                    // trailing zeros: 12 and 15.5.
                    Assert.Equal("Left Side;Plywood;12;1", DecodeDataMatrix(first, box));
                    Assert.Equal("Top;Plywood;15.5;2", DecodeDataMatrix(last, box));
                }
                // Rendered parts keep their image in lblImage, and the waste part gets none.
                Assert.NotNull(main.Parts[0].lblImage);
                Assert.Null(main.Parts[1].lblImage);
            }
            finally
            {
                main.Parts = jobParts;
                if (Directory.Exists(dir))
                    Directory.Delete(dir, true);
            }
        }

        [Fact]
        public void DesignerSavesATemplateThatLoadsBackAndIsTheOneRendered()
        {
            frmMain main = OpenMain();
            // An 8-character random suffix keeps the template from clashing with a shipped one or
            // another run's.
            string name = "pn4test_" + Guid.NewGuid().ToString("N").Substring(0, 8);
            string file = Path.Combine(SettingsSeed.Folder, "LabelTemplates", name + ".xml");
            string dir = Path.Combine(Path.GetTempPath(), name);
            var designer = new frmlblDesiner();
            List<clsParts> jobParts = main.Parts;
            try
            {
                designer.Show();
                Application.DoEvents();
                designer.cboLabels.Text = name;
                designer.txtlblWidth.Text = "300";
                designer.txtlblHeight.Text = "150";
                // Update with no field to update changes nothing.
                designer.cboInfo.Text = "Part_Name";
                designer.btnUpdate.PerformClick();
                Assert.Empty(designer.Panel1.Controls.OfType<clsLabelInfoButton>());
                // The plain Part_Name text field sits at (10,10) with zero size. The barcode field
                // at (150,20), 110 x 110, takes Part_Name as its description, which is what it
                // encodes.
                AddField(designer, "Part_Name", "10", "10", "", "0", "0");
                AddField(designer, "AddBarCode", "150", "20", "Part_Name", "110", "110");
                designer.btnSave.PerformClick();
                Assert.True(File.Exists(file));

                // The panel is emptied and the list reloaded, so the fields checked next come from
                // the saved file and not from what the designer already showed.
                designer.Panel1.Controls.Clear();
                designer.loadLabels();
                designer.cboLabels.SelectedItem = name; // loads the file back through MakeLabel
                var fields = designer.Panel1.Controls.OfType<clsLabelInfoButton>().ToList();
                Assert.Equal(new[] { "AddBarCode", "Part_Name" }, fields.Select(f => f.lbl_Info).OrderBy(n => n));
                clsLabelInfoButton code = fields.Single(f => f.lbl_Info == "AddBarCode");
                Assert.Equal(new[] { 150, 20, 110 }, new[] { code.lbl_X_Pos, code.lbl_Y_Pos, code.lbl_XL });
                Assert.Equal("Part_Name", code.lbl_Discription);
                Assert.Equal("300", designer.txtlblWidth.Text);

                // createLabels reads SettingsFolder\LabelTemplates, the designer writes PostFolder\LabelTemplates.
                main.Parts = new List<clsParts> { Part("Door", 20, 30, 1) };
                new clsLabels().createLabels(dir, name);
                using (var label = new Bitmap(Path.Combine(dir, "0.bmp")))
                {
                    // The label size comes from the 300 x 150 typed into the designer, and the
                    // barcode is decoded at the field's own position and size.
                    Assert.Equal(new Size(300, 150), label.Size);
                    Assert.Equal("Door", DecodeDataMatrix(label, new Rectangle(150, 20, 110, 110)));
                }
            }
            finally
            {
                designer.Close();
                main.Parts = jobParts;
                // File.Delete does not throw when the file was never written, so a failure before
                // Save still reaches the folder cleanup.
                File.Delete(file);
                if (Directory.Exists(dir))
                    Directory.Delete(dir, true);
            }
        }

        /// <summary>
        /// Fills every field-entry box, using Arial 10, then clicks Button1, which adds the field
        /// to Panel1. The reload checks in the designer test show this, because the added fields
        /// come back from the saved file.
        /// </summary>
        private static void AddField(frmlblDesiner designer, string info, string x, string y, string text, string xl, string yl)
        {
            designer.cboInfo.Text = info;
            designer.cboFont.Text = "Arial";
            designer.txtFontSize.Text = "10";
            designer.txtXpos.Text = x;
            designer.txtYpos.Text = y;
            designer.txtDiscription.Text = text;
            designer.txtXL.Text = xl;
            designer.txtYL.Text = yl;
            designer.Button1.PerformClick();
        }
    }
}
