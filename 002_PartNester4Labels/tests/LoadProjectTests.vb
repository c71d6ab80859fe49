Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection
Imports PartNester4_Labels
Imports Xunit

Public Class LoadProjectTests
    ''' <summary>
    ''' Every test shares this one fixed folder, and each OpenJob writes Job.pnl into it again.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "LabelsTests")

    ''' <summary>Settings as the Settings dialog saves them; printing goes to a preview, never to paper.</summary>
    Private Shared Function OpenJob(Optional rotation As String = "RotateNoneFlipNone", Optional order As Boolean = False) As frmMain
        Dim printer As String = PrinterSettings.InstalledPrinters.Cast(Of String).FirstOrDefault()
        ' Printing needs an installed queue, and the first one found is used.
        Assert.True(printer IsNot Nothing, "no printer queue (.ci/run adds the cups-pdf queue PDF)")
        ' These settings are written before the form is created and the job is loaded.
        modMyini.XMLWriteSettings("Print", "Printer", printer)
        modMyini.XMLWriteSettings("Print", "PrinterOrder", order.ToString())
        modMyini.XMLWriteSettings("Layout", "Rotation", rotation)
        Dim form As New frmMain
        ' Printed pages become images kept by the controller, which Page reads back, instead of
        ' going to the queue.
        form.PrintDocument1.PrintController = New PreviewPrintController
        form.LoadProjectData(JobFile.Write(Folder))
        Return form
    End Function

    ''' <summary>A click on the sheet picture at a sheet point (origin lower left, no offset).</summary>
    Private Shared Sub ClickAt(form As frmMain, x As Double, y As Double)
        Dim scale As Double = GetType(frmMain).GetField("Scale", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
        ' Sheet points map to picture pixels with a 10 pixel margin and y flipped against the 96
        ' high sheet. At a scale of 5, point (10, 10) becomes pixel (60, 440).
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, CInt(10 + x * scale), CInt(10 + (96 - y) * scale), 0)
        Handler(form, "picSheet_Click", form.picSheet, e)
    End Sub

    ''' <summary>A handler of the form run as its control would run it (PerformClick needs a shown form).</summary>
    Private Shared Sub Handler(form As frmMain, name As String, ParamArray args As Object())
        ' With no arguments, the handler gets Nothing as sender and EventArgs.Empty.
        GetType(frmMain).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, If(args.Length > 0, args, {Nothing, EventArgs.Empty}))
    End Sub

    Private Shared Function Part(form As frmMain, name As String) As clsParts
        ' Single fails the test unless exactly one part has the name.
        Return form.Parts.Single(Function(p) p.Part_Name = name)
    End Function

    Private Shared Function Page(form As frmMain) As Bitmap
        ' Single fails unless the print gave exactly one page.
        Return CType(form.PrintDocument1.PrintController, PreviewPrintController).GetPreviewPageInfo().Single().Image
    End Function

    Private Shared Function DarkPixels(img As Bitmap) As Integer
        ' Counts near-black pixels, with all three channels under 100, such as label text and
        ' drawn outlines.
        Return (From x In Enumerable.Range(0, img.Width) From y In Enumerable.Range(0, img.Height)
                Let c = img.GetPixel(x, y) Where c.R < 100 AndAlso c.G < 100 AndAlso c.B < 100).Count()
    End Function

    <Fact>
    Public Sub JobFileFrom003LoadsAndDraws()
        Using form = OpenJob()
            Assert.Equal({"Birch", "Oak"}, form.cboMaterial.Items.Cast(Of String))
            Assert.Equal(2D, form.upSheetcnt.Maximum)
            Assert.Equal(4, form.Parts.Where(Function(p) p.lblImage IsNot Nothing).Count())
            Assert.True(DarkPixels(form.picSheet.Image) > 100)
            form.cboMaterial.SelectedIndex = 1
            Assert.Equal(1D, form.upSheetcnt.Maximum)
            ' From Birch's second sheet, a switch to Oak, given a second sheet too, shows and counts Oak's first, and a
            ' click there selects an Oak part.
            form.usedMaterials.Sheets("Oak").k.Add(form.usedMaterials.Sheets("Oak").k(0))
            form.cboMaterial.SelectedIndex = 0
            form.upSheetcnt.Value = 2
            form.cboMaterial.SelectedIndex = 1
            ' (10, 10) lies inside Door, which spans 5 to 35 across and 5 to 65 up on Oak's sheet.
            ClickAt(form, 10, 10)
            Assert.Equal("Door", form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PrintLabelNumbersOnTheSelectedPartsSheetAndPrintsItsLabel()
        Using form = OpenJob()
            ' Shelf, on Birch's second sheet, already has number 5, yet Side is still expected to
            ' get 1.
            Part(form, "Shelf").PrintNumber = 5
            ' (10, 10) falls inside Side, which spans 2 to 22 across and 2 to 42 up.
            ClickAt(form, 10, 10)
            Assert.Equal("Side", form.Text)
            form.upSheetcnt.Value = 2
            Handler(form, "btnPrint_Click")
            Assert.Equal(1, Part(form, "Side").PrintNumber)
            Assert.Same(Part(form, "Side").lblImage, form.picLabel.Image)
            ' Pixel (100, 20) lies above the label text, so it shows the label's background
            ' colour.
            Assert.Equal(JobFile.Colours("Side").ToArgb(), Page(form).GetPixel(100, 20).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub PrintAllNumbersTheShownSheetSkipsWasteAndDrawsEveryOutlinePrinted()
        Using form = OpenJob()
            Handler(form, "btnPrintAll_Click")
            ' Numbers follow JobFile's part order. Side and Top, on the shown Birch sheet, get 1
            ' and 2, while Waste, Shelf and Door stay 0.
            Assert.Equal({1, 2, 0, 0, 0}, form.Parts.Select(Function(p) p.PrintNumber))
            Assert.Equal(0, DarkPixels(form.picSheet.Image))
        End Using
    End Sub

    <Fact>
    Public Sub PrintedLabelTakesOrientationAndPrintOrderNumber()
        Using form = OpenJob("RotateNoneFlipX", True)
            ' (30, 10) falls inside Top, 26 to 44 across. Order is True, so a print order number
            ' is expected.
            ClickAt(form, 30, 10)
            Handler(form, "btnPrint_Click")
            Dim pg As Bitmap = Page(form)
            Assert.Equal(JobFile.Colours("Top").ToArgb(), pg.GetPixel(100, 20).ToArgb())
            ' Unflipped, the label text begins at x 10, y 50. Flipped across x, it leaves this
            ' lower left area free of dark pixels.
            Assert.True(DarkPixels(pg.Clone(New Rectangle(0, 50, 100, 50), pg.PixelFormat)) = 0, "text not flipped")
            Assert.True(DarkPixels(pg.Clone(New Rectangle(270, 0, 30, 25), pg.PixelFormat)) > 0, "no print order number")
        End Using
    End Sub

    <Fact>
    Public Sub ClickOnWasteSelectsNothingAndPrintLabelNumbersNothing()
        Using form = OpenJob()
            ' (20, 70) lies only inside Waste, which spans 2 to 42 across and 50 to 90 up on
            ' Birch's first sheet.
            ClickAt(form, 20, 70)
            Assert.NotEqual("Waste", form.Text)
            Handler(form, "btnPrint_Click")
            Assert.All(form.Parts, Sub(p) Assert.False(p.Printed))
            Assert.Null(form.picLabel.Image)
        End Using
    End Sub
End Class
