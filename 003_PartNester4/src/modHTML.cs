/*
 * Builds one self-contained HTML report of the nested sheets and writes it to Sheets.html in a
 * given folder. BuildMultiSheetHtml walks each material key in frmMain.usedMaterials.Sheets and
 * each sheet under it. For each sheet it picks out the parts with that material and 1-based sheet
 * number, renders them to a bitmap and embeds the bitmap inline as a PNG data URI. Next to the
 * image it adds a table of those parts sorted by cut order, placed right of or below the image.
 * Text values pass through SafeHtmlEncode before they go into the markup.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Imaging;
using System.Text;


namespace PartNester4
{
    static class modHTML
    {
        public static void SaveHTML(string DirName)
        {
            double w = 48.0, h = 96.0;
            Bitmap bmp = modShetToImage.RenderSheetBitmap(PartNester4.My.MyProject.Forms.frmMain.Parts, w, h, 1400, 900, 25, false,
                   modShetToImage.SheetOriginCorner.LL, 0.0, 0.0);
            string dataUri = modShetToImage.BitmapToPngDataUri(bmp);
            bmp.Dispose();


            // The whole document is built in memory and then written in one File.WriteAllText
            // call, which replaces any existing Sheets.html in DirName.
            string html = modHTML.BuildMultiSheetHtml(PartNester4.My.MyProject.Forms.frmMain);
            string outPath = DirName + "\\Sheets.html";
            File.WriteAllText(outPath, html);

        }

        // Where to place the parts list relative to the image
        public enum PartsListPlacement
        {
            AutoBySheetAspect = 0,  // Wide sheet ( width >= height ) => below; otherwise right
            RightOfSheet = 1,
            BelowSheet = 2
        }

        // Builds a full HTML document listing all sheets with an embedded image and a table below/right of each image
        public static string BuildMultiSheetHtml(frmMain frmMain, PartsListPlacement placement = PartsListPlacement.AutoBySheetAspect)
        {
            // The capacity is only a starting size; StringBuilder grows past it as needed, and the
            // base64 images make up most of the text.
            StringBuilder sb = new StringBuilder(2000000);
            sb.AppendLine("<!doctype html>");
            sb.AppendLine("<html><head><meta charset=\"utf-8\">");
            sb.AppendLine("<style>");
            sb.AppendLine("  body{font-family:Arial, sans-serif; margin:0.5in;}");
            sb.AppendLine("  h2{margin:0 0 0.1in 0;}");
            sb.AppendLine("  h3{margin:0.15in 0 0.1in 0;}");
            // The forced page break puts each sheet block on its own printed page.
            sb.AppendLine("  .sheetBlock{page-break-after:always; padding-bottom:0.15in;}");
            sb.AppendLine("  .wrap{display:flex; gap:0.25in; align-items:flex-start;}");
            sb.AppendLine("  .wrap.row{flex-direction:row;}");
            sb.AppendLine("  .wrap.col{flex-direction:column;}");
            // On screen the image is capped at 7.5in wide; the print rule below lets it fill the
            // page width instead.
            sb.AppendLine("  .sheet img{max-width:7.5in; height:auto; border:1px solid #333;}");
            sb.AppendLine("  .list{min-width:2.5in;}");
            sb.AppendLine("  .list table{border-collapse:collapse; width:100%;}");
            sb.AppendLine("  .list th,.list td{border:1px solid #999; padding:6px 8px; font-size:11pt;}");
            sb.AppendLine("  .list th{background:#f2f2f2; text-align:left;}");
            sb.AppendLine("  .mono{font-family:Consolas, monospace;}");
            sb.AppendLine("  .meta{color:#444; font-size:10.5pt; margin-bottom:0.08in;}");
            sb.AppendLine("  @media print {");
            sb.AppendLine("    body{margin:0.35in;}");
            sb.AppendLine("    .sheet img{max-width:100%;}");
            sb.AppendLine("  }");
            sb.AppendLine("</style></head><body>");
            sb.AppendLine("<h2>Nesting Sheets</h2>");

            // Materials are reached by position through ElementAtOrDefault, so the output order
            // follows the enumeration order of Sheets.Keys.
            for (int i = 0; i <= frmMain.usedMaterials.Sheets.Count - 1; i++)
            {
                string mat = frmMain.usedMaterials.Sheets.Keys.ElementAtOrDefault(i);
                var sheets = frmMain.usedMaterials.Sheets[mat].cv;

                for (int j = 0; j <= sheets.Count - 1; j++)
                {
                    // Size comes from each sheet, but origin corner and offsets are read from the
                    // material entry, so every sheet of one material shares them.
                    double wIn = sheets[j].SheetX;
                    double hIn = sheets[j].SheetY;
                    int orign = frmMain.usedMaterials.Sheets[mat].orign;
                    double offsetX = frmMain.usedMaterials.Sheets[mat].OffsetX;
                    double offsetY = frmMain.usedMaterials.Sheets[mat].offsetY;
                    // Sheet numbers are 1-based: index j = 0 matches parts with SheetNumber 1. A
                    // part whose SheetNumber is outside that range, or whose material is not a
                    // key, shows up on no sheet.
                    int sheetNumber = j + 1;

                    // Filter parts for this sheet
                    List<clsParts> partsOnSheet =
                        frmMain.Parts
                               .Where(pp => pp.Material_Type == mat && pp.SheetNumber == sheetNumber)
                               .ToList();

                    // Render the image
                    Bitmap bmp = modShetToImage.RenderSheetBitmap(partsOnSheet, wIn, hIn, 1400, 900, 25, false,
                       (modShetToImage.SheetOriginCorner)orign, offsetX, offsetY);
                    // Once the image is a string, the bitmap is disposed at once, so only the text
                    // is kept while the loop continues.
                    string dataUri = modShetToImage.BitmapToPngDataUri(bmp);
                    bmp.Dispose();

                    // Decide placement
                    PartsListPlacement pl = placement;
                    // Auto compares the sheet's own size, for example 96 × 48 gives BelowSheet and
                    // 48 × 96 gives RightOfSheet.
                    if (pl == PartsListPlacement.AutoBySheetAspect)
                        pl = (wIn >= hIn) ? PartsListPlacement.BelowSheet : PartsListPlacement.RightOfSheet;

                    // Any value other than RightOfSheet, including an explicit BelowSheet, maps to
                    // the column layout.
                    string dir = (pl == PartsListPlacement.RightOfSheet) ? "row" : "col";

                    // Start sheet block
                    sb.AppendLine("<div class=\"sheetBlock\">");
                    // The material name is encoded both here and in the alt attribute; the quote
                    // replacement keeps the attribute from being cut short.
                    sb.AppendLine($"  <h3>{SafeHtmlEncode(mat)} — Sheet {sheetNumber}</h3>");
                    // wIn and hIn use default ToString, so their decimal separator follows the
                    // current culture.
                    sb.AppendLine($"  <div class=\"meta\">Size: {wIn} × {hIn} • Parts: {partsOnSheet.Count}</div>");
                    sb.AppendLine($"  <div class=\"wrap {dir}\">");
                    sb.AppendLine("    <div class=\"sheet\">");
                    sb.AppendLine($"      <img src=\"{dataUri}\" alt=\"{SafeHtmlEncode(mat)} Sheet {sheetNumber}\"/>");
                    sb.AppendLine("    </div>");

                    // Parts list table
                    sb.AppendLine("    <div class=\"list\">");
                    sb.AppendLine("      <table>");
                    sb.AppendLine("        <thead><tr><th style=\"width:1.0in\">Cut</th><th>Part</th><th>Unit</th></tr></thead>");
                    sb.AppendLine("        <tbody>");

                    // OrderBy is a stable sort, so parts with equal CutOrder keep their order from
                    // frmMain.Parts.
                    foreach (var part in partsOnSheet.OrderBy(p => p.CutOrder))
                    {
                        // Each cell is encoded on its own; a null CutOrder, name or unit shows as
                        // an empty cell.
                        sb.AppendLine($"          <tr><td class=\"mono\">{SafeHtmlEncode(part.CutOrder)}</td><td>{SafeHtmlEncode(part.Part_Name)}</td><td>{SafeHtmlEncode(part.Unit_Number)}</td></tr>");
                    }

                    sb.AppendLine("        </tbody>");
                    sb.AppendLine("      </table>");
                    sb.AppendLine("    </div>"); // .list
                    sb.AppendLine("  </div>");   // .wrap
                    sb.AppendLine("</div>");     // .sheetBlock
                }
            }

            sb.AppendLine("</body></html>");
            return sb.ToString();
        }

        /// <summary>
        /// Ampersand is replaced first so the entities made by the later replacements are not
        /// encoded twice; for example "a&lt;b &amp; c" becomes "a&amp;lt;b &amp;amp; c".
        /// </summary>
        private static string SafeHtmlEncode(object s)
        {
            if (s == null) return "";
            string t = s.ToString();
            return t.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("\"", "&quot;");
        }
    }
}
