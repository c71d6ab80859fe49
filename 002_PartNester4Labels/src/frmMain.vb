' Shows one nested sheet at a time for a chosen material, lets the user click a part to see its
' label image, and prints that label with a sequence number. LoadProjectData fills Parts and
' usedMaterials from an XML project file. DrawParts converts each part's machine coordinates to
' sheet coordinates with MachineToSheet, then to pixels, and renders them into a new bitmap. Each
' draw stores Scale, SheetX and SheetY, and the click handlers read these fields back to turn a
' mouse position into machine coordinates for hit testing. The print handlers set picLabel.Image
' and PrintNumber before each PrintDocument1.Print, because the PrintPage handler reads both.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Xml.Serialization

Public Class frmMain
    ''' <summary>
    ''' Replaced as a whole by LoadProjectData; DrawParts, the hit tests and the print handlers all
    ''' read this list.
    ''' </summary>
    Public Parts As New List(Of clsParts)
    Public usedMaterials As New clsSheets
    Public Waste As New List(Of clsParts)

    ''' <summary>
    ''' Pixels per sheet unit from the most recent DrawParts; the mouse handlers divide by it, so it
    ''' must match the bitmap currently shown.
    ''' </summary>
    Private Scale As Double

    ''' <summary>
    ''' Defaults until the first DrawParts, which overwrites both from the selected material and
    ''' sheet.
    ''' </summary>
    Private SheetX As Double = 48
    Private SheetY As Double = 96
    ''' <summary>
    ''' Read once at construction; btnSettings_Click reads it again after the settings dialog
    ''' closes.
    ''' </summary>
    Private PrinterName As String = modMyini.XMLReadSetting("Print", "Printer", "None", "")
    ''' <summary>
    ''' Set by picSheet_Click and cleared when a project loads; MyPrint does nothing while it is
    ''' Nothing.
    ''' </summary>
    Private SelectedPart As clsParts
    ''' <summary>
    ''' Number for the label being printed; PrintPage reads it, so it is set just before each Print
    ''' call.
    ''' </summary>
    Private PrintNumber As Integer = 1

    ''' <summary>
    ''' MyResize runs before any project is loaded, so its DrawParts call returns at once on the
    ''' empty Parts list.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        MyResize()
        ' The saved printer is applied only if it is installed; otherwise PrintDocument1 keeps its
        ' default printer.
        If PrinterSettings.InstalledPrinters.Cast(Of String).Contains(PrinterName) Then PrintDocument1.PrinterSettings.PrinterName = PrinterName

        ' args(0) is the executable, so args(1) is taken as a project file path passed on the
        ' command line.
        Dim args As String() = Environment.GetCommandLineArgs()
        If args.Count > 1 Then

            LoadProjectData(args(1))
        End If

        Me.WindowState = FormWindowState.Maximized

    End Sub
    ''' <summary>
    ''' Corner of the sheet that the machine origin sits on; the values 1 to 4 are also matched as
    ''' plain integers in SheetToMachine.
    ''' </summary>
    Public Enum SheetOriginCorner
        LL = 1 ' Lower Left
        LR = 2 ' Lower Right
        UR = 3 ' Upper Right
        UL = 4 ' Upper Left
    End Enum

    Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        MyResize()
    End Sub

    Private Sub frmMain_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

    End Sub

    ''' <summary>
    ''' Corrects only one dimension per call; changing Width or Height raises Resize again, which
    ''' re-enters this method for the next check.
    ''' </summary>
    Private Sub MyResize()
        ' Minimum sizes
        If Me.Width < 600 Then
            Me.Width = 600
        ElseIf Me.Height < 450 Then
            Me.Height = 450
        Else
            ' You may need to change these amounting to your title bar, window closing buttons, etc.
            picSheet.Width = Me.Width - picSheet.Left - 30
            picSheet.Height = Me.Height - picSheet.Top - picLabel.Height - 100
            picLabel.Top = picSheet.Top + picSheet.Height + 10 ' Use -10 to keep label only showing.
            btnPrint.Top = picLabel.Top
            btnPrintAll.Top = picLabel.Top

            ' redraw parts
            DrawParts(upSheetcnt.Value)
        End If
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        Open()
    End Sub
    ''' <summary>
    ''' Only the first selected file (FileName) is loaded, and cancelling leaves FileName empty, so
    ''' nothing is loaded.
    ''' </summary>
    Private Sub Open()

        Dim DialogOpen1 As New OpenFileDialog

        Dim filedialogfilename As String
        With DialogOpen1
            .Filter = "PN Label (*.pnl)|*.pnl"
            .Multiselect = True
            .ShowDialog()
            If Len(.FileName) = 0 Then
                filedialogfilename = ""
                Exit Sub
            Else
                filedialogfilename = .FileName
                Dim arrFiles() As String = .FileNames
            End If
        End With
        Dim filePath As String

        filePath = filedialogfilename

        LoadProjectData(filePath)

    End Sub

    ''' <summary>
    ''' Fails with an exception if the file cannot be opened or does not deserialize into
    ''' clsProjectData.
    ''' </summary>
    Public Sub LoadProjectData(filePath As String)
        Dim projData As clsProjectData


        Dim serializer As New XmlSerializer(GetType(clsProjectData))

        Using fs As New FileStream(filePath, FileMode.Open)
            projData = DirectCast(serializer.Deserialize(fs), clsProjectData)
        End Using


        ' All three collections are swapped in as they come from the file, and the old selection
        ' is dropped because it pointed into the old Parts list.
        Me.Parts = projData.Parts
        Me.usedMaterials = projData.Materials
        ' Called before Sheets.Keys is enumerated below.
        usedMaterials.RebuildDictionary()
        Me.Waste = projData.Waste
        SelectedPart = Nothing


        cboMaterial.Items.Clear()


        For Each MatName As String In usedMaterials.Sheets.Keys
            cboMaterial.Items.Add(MatName)
        Next

        ' Selecting the first material raises cboMaterial_SelectedIndexChanged, which resets the
        ' sheet counter to 1 and draws sheet 1 before the draw below runs.
        cboMaterial.SelectedIndex = 0

        DrawParts(upSheetcnt.Value)
    End Sub
    ''' <summary>
    ''' Rebuilds the whole sheet image: size the sheet to the picture box, draw the blue boundary,
    ''' then draw every part on this sheet and material. Printed parts are drawn in red, and a part
    ''' with a PrintNumber above 0 gets that number drawn at its centre.
    ''' </summary>
    Public Sub DrawParts(sheetNo As Integer)

        ' With no parts loaded the current image is left as it is.
        If Me.Parts Is Nothing OrElse Me.Parts.Count = 0 Then Return

        Dim thisMaterial As String = cboMaterial.Text
        ' Sheet sizes are read at index sheetNo - 1, so sheet 1 is entry 0; the combo text must be
        ' a key in Sheets.
        SheetX = usedMaterials.Sheets(thisMaterial).k(sheetNo - 1).SheetX
        SheetY = usedMaterials.Sheets(thisMaterial).k(sheetNo - 1).SheetY
        ' ------------------------------------------------
        '  1) Determine how big “Sheet space” can be
        ' ------------------------------------------------

        ' The machine coordinates for this part
        Dim orign = CType(usedMaterials.Sheets(thisMaterial).orign, SheetOriginCorner)
        ' Origin corner and offsets belong to the material, so every sheet of one material shares
        ' the same transform.
        Dim offsetX As Double = usedMaterials.Sheets(thisMaterial).OffsetX
        Dim offsetY As Double = usedMaterials.Sheets(thisMaterial).offsetY
        ' Convert everything to pixels
        Dim margin As Integer = 10
        ' Math.Max keeps the area at least 1 pixel, so a collapsed picture box still gives a
        ' positive scale.
        Dim availableW As Integer = Math.Max(1, picSheet.ClientSize.Width - margin * 2)
        Dim availableH As Integer = Math.Max(1, picSheet.ClientSize.Height - margin * 2)

        ' Based on SheetX/SheetY and the pixel area, compute a uniform scale
        Dim scaleX As Double = availableW / SheetX
        Dim scaleY As Double = availableH / SheetY

        ' One scale for both axes keeps the sheet's proportions. Example: client 320x920 gives
        ' 300x900 available; a 48x96 sheet gives scaleX 6.25 and scaleY 9.375, so Scale is 6.25
        ' and the bitmap is 320x620.
        Scale = Math.Min(scaleX, scaleY)

        ' final Bitmap size
        Dim widthPx As Integer = CInt(Math.Ceiling(SheetX * Scale)) + margin * 2
        Dim heightPx As Integer = CInt(Math.Ceiling(SheetY * Scale)) + margin * 2


        ' Create the Bitmap with this final size
        Dim bmp As New Bitmap(widthPx, heightPx)

        Using g = Graphics.FromImage(bmp)
            ' High‐quality smoothing
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

            ' Fill background
            g.Clear(Color.White)

            ' ------------------------------------------------
            '  Setup Pens, etc.
            ' ------------------------------------------------

            Using pen = New Pen(Color.Black, 1.0F), sheetPen = New Pen(Color.Blue, 2.0F), warningPen = New Pen(Color.Red, 1.0F)


                '    px = margin + (worldX * Scale)
                '    py = margin + ((SheetY - worldY) * Scale)
                Dim WorldToPixelX As Func(Of Double, Double, Single) = Function(wx, wy)
                                                                           ' Machine point to sheet point, then to pixels.
                                                                           ' Example with UR origin, a 48x96 sheet, zero
                                                                           ' offsets and Scale 6.25: machine (-10,-20) becomes
                                                                           ' sheet (38,76) and pixel (247.5, 135).
                                                                           Dim pt = MachineToSheet(wx, wy, SheetX, SheetY, orign, offsetX, offsetY)
                                                                           Return margin + CSng(pt.X * Scale)
                                                                       End Function
                Dim WorldToPixelY As Func(Of Double, Double, Single) = Function(wx, wy)
                                                                           Dim pt = MachineToSheet(wx, wy, SheetX, SheetY, orign, offsetX, offsetY)
                                                                           ' Y is flipped so that sheet y = 0 lands at the
                                                                           ' bottom of the bitmap.
                                                                           Return margin + CSng((SheetY - pt.Y) * Scale)
                                                                       End Function


                ' Draw sheet boundary
                Dim rectF As RectangleF = New RectangleF(margin, margin,
                                                 SheetX * Scale,
                                                 SheetY * Scale)
                ' Boundary is drawn in sheet space, starting at (margin, margin).
                g.DrawRectangle(sheetPen, rectF.X, rectF.Y, rectF.Width, rectF.Height)
                ' -------------------------------------------------
                '  Draw each part
                ' -------------------------------------------------
                For Each p In Me.Parts
                    If p Is Nothing Then Continue For
                    ' Parts named "Waste" are never drawn, hit-tested or numbered anywhere in this
                    ' form.
                    If p.Part_Name = "Waste" Then Continue For
                    ' skip other sheets
                    If p.SheetNumber <> sheetNo Then Continue For

                    ' skip other materials
                    If p.Material_Type <> cboMaterial.Text Then Continue For

                    If p.Shapes Is Nothing Then Continue For
                    ' Part centre is taken from Start_X/Start_Y plus half of Width/Length, in
                    ' machine coordinates, and goes through the same transform as the geometry.
                    If p.PrintNumber > 0 Then
                        Dim centerX As Double = p.Start_X + (p.Width / 2)
                        Dim centerY As Double = p.Start_Y + (p.Length / 2)

                        ' Font grows with the zoom but never drops below 8 points; at Scale 6.25
                        ' it is 12.5 points.
                        Using font As New Font("Arial", CSng(Math.Max(8, 2 * Scale)), FontStyle.Bold)
                            Using format As New StringFormat() With {
                            .Alignment = StringAlignment.Center,
                            .LineAlignment = StringAlignment.Center
                        }
                                g.DrawString(p.PrintNumber, font, Brushes.Red, WorldToPixelX(centerX, centerY), WorldToPixelY(centerX, centerY), format)
                            End Using
                        End Using
                    End If

                    ' Each shape is either a circle read from its first element or a list of
                    ' segments, each drawn as a line or an arc.
                    For Each s As lstShape In p.Shapes
                        If s Is Nothing OrElse s.Shape Is Nothing OrElse s.Shape.Count = 0 Then Continue For


                        ' ‘toolpath’ lines shouldn't show
                        If s.isToolPath Then Continue For


                        ' A circle uses only its first clsXYZ: CX/CY as the centre and Radius as
                        ' the size.
                        If s.isCircle Then

                            ' 2) Grab the same coordinates you store in s.Shape.
                            '    Usually your circle is stored as a single clsXYZ with X1,Y1 = center
                            '    and Radius for the size.
                            Dim c As clsXYZ = s.Shape(0)

                            ' A circle with a missing element or a radius of zero or less is
                            ' skipped.
                            If c Is Nothing OrElse c.Radius <= 0 Then Continue For

                            Dim radius As Double = c.Radius

                            ' This is the circle's centre in sheet coordinates; the bounding box
                            ' is built around it.
                            Dim topLeftMachine As PointF = MachineToSheet(c.CX, c.CY, SheetX, SheetY, orign, offsetX, offsetY)

                            ' 4) Compute the bounding box in machine space
                            Dim bboxX As Double = topLeftMachine.X - radius
                            Dim bboxY As Double = topLeftMachine.Y - radius
                            Dim bboxW As Double = radius * 2
                            Dim bboxH As Double = radius * 2
                            Dim px As Single = margin + CSng(bboxX * Scale)
                            ' The box's pixel top is its highest sheet y, cy + r, flipped.
                            ' Example: sheet centre (20,50), r 2, SheetY 96 and Scale 6.25 give a
                            ' pixel box at (123.75, 285) that is 25 pixels square.
                            Dim py As Single = margin + CSng((SheetY - (bboxY + bboxH)) * Scale)
                            Dim pw As Single = CSng(bboxW * Scale)
                            Dim ph As Single = CSng(bboxH * Scale)
                            ' 5) Actually draw the ellipse
                            If p.Printed Then
                                g.DrawEllipse(warningPen, px, py, pw, ph)
                            Else
                                g.DrawEllipse(pen, px, py, pw, ph)
                            End If
                        Else

                            For Each seg As clsXYZ In s.Shape
                                ' If the shape has a radius & isArc => draw an ARC
                                If seg Is Nothing Then Continue For

                                ' A segment counts as an arc only if it has both a positive Radius
                                ' and a nonzero isArc; otherwise it is drawn as a straight line
                                ' from (X1,Y1) to (X2,Y2).
                                If seg.Radius > 0 AndAlso seg.isArc <> 0 Then
                                    ' MachineToSheet only adds constants, so moving the centre
                                    ' leaves StartAngle and EndAngle valid in sheet space.
                                    ' DrawArcAsSegments reads the centre, radius, angles and
                                    ' ArcDir from this copy.
                                    Dim segTrans As clsXYZ = seg.Clone()
                                    Dim start2 As PointF = MachineToSheet(seg.X1, seg.Y1, SheetX, SheetY, orign, offsetX, offsetY)
                                    Dim end2 As PointF = MachineToSheet(seg.X2, seg.Y2, SheetX, SheetY, orign, offsetX, offsetY)
                                    Dim center As PointF = MachineToSheet(seg.CX, seg.CY, SheetX, SheetY, orign, offsetX, offsetY)
                                    segTrans.X1 = start2.X
                                    segTrans.Y1 = start2.Y
                                    segTrans.X2 = end2.X
                                    segTrans.Y2 = end2.Y
                                    segTrans.CX = center.X
                                    segTrans.CY = center.Y

                                    ' choose pen (printed or normal)
                                    Dim pn As Pen = If(p.Printed, warningPen, pen)
                                    ' draw arc
                                    DrawArcAsSegments(g, pn, segTrans, SheetY, Scale, margin, 20)
                                Else
                                    ' Otherwise, draw a normal straight line
                                    Dim px1 As Single = WorldToPixelX(seg.X1, seg.Y1)
                                    ' Both pixel axes go through the full transform for every
                                    ' endpoint, so they stay consistent with the boundary and the
                                    ' circles.
                                    Dim py1 As Single = WorldToPixelY(seg.X1, seg.Y1)
                                    Dim px2 As Single = WorldToPixelX(seg.X2, seg.Y2)
                                    Dim py2 As Single = WorldToPixelY(seg.X2, seg.Y2)

                                    If p.Printed Then
                                        g.DrawLine(warningPen, px1, py1, px2, py2)
                                    Else
                                        g.DrawLine(pen, px1, py1, px2, py2)
                                    End If
                                End If
                            Next
                        End If

                    Next
                Next
            End Using
        End Using

        ' Assign final bitmap to the PictureBox
        Dim oldImg As Image = picSheet.Image
        ' The old image is disposed only after the new one is assigned, so the picture box never
        ' holds a disposed image.
        picSheet.Image = bmp
        oldImg?.Dispose()
    End Sub
    ''' <summary>
    ''' Moves a machine point into sheet space, with (0,0) at the sheet's lower left, by removing
    ''' the offsets and then shifting by the sheet size for corners on the right or top. Only
    ''' translation is done, with no mirroring, so machine axes keep their direction.
    ''' </summary>
    Private Function MachineToSheet(mx As Double, my As Double,
                                sheetW As Double, sheetH As Double,
                                originCorner As SheetOriginCorner,
                                offX As Double, offY As Double) As PointF
        ' The machine coordinate => relative to “origin corner => (0,0)” => offsets => “sheet coordinate”
        Dim rx As Double = mx - offX
        Dim ry As Double = my - offY

        ' Now “move rx, ry” so that it becomes the sheet coords (LL as (0,0), etc.)
        Select Case originCorner
            Case SheetOriginCorner.LL
                Return New PointF(CSng(rx), CSng(ry))
            ' Lower-right origin: machine x values run negative across the sheet, so adding sheetW
            ' brings them into 0 to sheetW.
            Case SheetOriginCorner.LR
                Return New PointF(CSng(rx + sheetW), CSng(ry))
            ' Upper-right origin: both axes are shifted, so machine (-48,-96) with zero offsets
            ' lands on sheet (0,0).
            Case SheetOriginCorner.UR
                Return New PointF(CSng(rx + sheetW), CSng(ry + sheetH))
            Case SheetOriginCorner.UL
                Return New PointF(CSng(rx), CSng(ry + sheetH))
            Case Else
                ' fallback
                Return New PointF(CSng(rx), CSng(ry))
        End Select
    End Function

    '-------------------------------------------------------
    '  Helper: DrawArcAsSegments
    '-------------------------------------------------------
    ''' <summary>
    ''' Draws an arc from machine coords to screen coords using 'numSegments' straight lines
    ''' </summary>
    Private Sub DrawArcAsSegments(ByVal g As Graphics, ByVal pen As Pen, ByVal seg As clsXYZ, ByVal sheetY As Double, ByVal scale As Double, ByVal margin As Integer, ByVal numSegments As Integer)
        ' Flip Y so y=0 is at the bottom

        Dim r As Double = seg.Radius
        ' A radius of zero or less draws nothing.
        If r <= 0 Then Return ' Not a valid arc, skip

        ' Actual calculation: Since CX,CY is center in real inches:
        Dim cx As Double = seg.CX
        Dim cy As Double = seg.CY

        ' Convert to screen
        Dim toPX = Function(x As Double) CSng(margin + x * scale)
        Dim toPY = Function(yy As Double) CSng(margin + (sheetY - yy) * scale)

        ' Angles
        Dim a1 As Double = seg.StartAngle
        Dim a2 As Double = seg.EndAngle

        ' Signed sweep: positive runs counterclockwise and negative runs clockwise, so stepping by
        ' angleStep follows the arc in the given direction.
        Dim sweepDeg As Double = ComputeSweepDeg(a1, a2, seg.ArcDir)

        ' Convert angles to radians
        Dim angleStartRad As Double = a1 * Math.PI / 180.0
        Dim sweepRad As Double = sweepDeg * Math.PI / 180.0
        ' Example: a 90 degree sweep with 20 segments steps 4.5 degrees, and the 20th point lands
        ' exactly on the end angle.
        Dim angleStep As Double = sweepRad / numSegments

        ' Start point
        Dim x0 As Double = cx + r * Math.Cos(angleStartRad)
        ' Start point comes from the centre, radius and start angle, not from the stored X1/Y1.
        Dim y0 As Double = cy + r * Math.Sin(angleStartRad)

        ' For each segment, draw from (x0,y0) => next point
        For i As Integer = 1 To numSegments
            Dim ang As Double = angleStartRad + i * angleStep
            Dim x1 As Double = cx + r * Math.Cos(ang)
            Dim y1 As Double = cy + r * Math.Sin(ang)

            g.DrawLine(pen, toPX(x0), toPY(y0), toPX(x1), toPY(y1))

            ' Each chord starts where the previous one ended, so the polyline has no gaps.
            x0 = x1
            y0 = y1
        Next
    End Sub

    ''' <summary>
    ''' Returns a sweep whose size is 0 up to just under 360 degrees. Example: start 350, end 10,
    ''' arcDir 1 gives 10 - 350 = -340, plus 360 = 20. With arcDir 0 and start 10, end 350 it gives
    ''' 20, returned as -20. Equal angles give 0, so a full circle cannot be drawn as an arc.
    ''' </summary>
    Private Function ComputeSweepDeg(ByVal startDeg As Double, ByVal endDeg As Double, ByVal arcDir As Integer) As Double
        ' Convert any negative degrees => +360 => they are now in [0..360)
        If startDeg < 0 Then startDeg += 360
        If endDeg < 0 Then endDeg += 360

        ' If you want to force them into [0..360) if they might exceed 360:
        startDeg = NormalizeAngle360(startDeg)
        endDeg = NormalizeAngle360(endDeg)

        ' Only arcDir = 1 means counterclockwise; every other value is treated as clockwise.
        If arcDir = 1 Then
            ' => CCW from start => end
            Dim sweep As Double = endDeg - startDeg
            If sweep < 0 Then sweep += 360
            Return sweep
        Else
            ' => CW from start => end
            Dim sweep As Double = startDeg - endDeg
            ' Same wrap as the counterclockwise branch; the result is negated so the angle
            ' decreases as the arc is drawn.
            If sweep < 0 Then sweep += 360
            Return -sweep
        End If
    End Function

    Private Function NormalizeAngle360(a As Double) As Double
        ' VB Mod on a Double keeps the sign of the dividend, so 725 gives 5 and -30 stays -30
        ' until 360 is added, giving 330.
        a = a Mod 360.0
        If a < 0 Then a += 360.0
        Return a
    End Function


    ''' <summary>
    ''' The title shows sheet coordinates, with (0,0) at the sheet's lower left, not machine
    ''' coordinates. The 10 must match DrawParts' margin.
    ''' </summary>
    Private Sub picSheet_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSheet.MouseMove

        ' Convert mouse => sheet coordinate (units: inches, presumably)
        Dim mouseSheet As PointF = PixelToWorld(e.X, e.Y, 10, Scale, SheetY)

        ' Show position in Title bar (or some label in your GUI).
        Me.Text = $"X={mouseSheet.X:0.###}, Y={mouseSheet.Y:0.###}"

    End Sub

    ''' <summary>
    ''' Hit test: pixel to sheet to machine, then compare with each part's Start_X/Start_Y box. Only
    ''' the first matching part in Parts order is selected and redrawn.
    ''' </summary>
    Private Sub picSheet_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSheet.Click
        ' Example loop if clicking => see if any part is selected:

        Dim thisMaterial As String = cboMaterial.Text
        Dim orign As Integer = usedMaterials.Sheets(thisMaterial).orign
        Dim offsetX As Double = usedMaterials.Sheets(thisMaterial).OffsetX
        Dim offsetY As Double = usedMaterials.Sheets(thisMaterial).offsetY

        Dim mouseSheet As PointF = PixelToWorld(e.X, e.Y, 10, Scale, SheetY)
        Dim p2 = PixelToSheet(e.X, e.Y, 10, Scale, SheetY)
        ' Part boxes are stored in machine coordinates, so the click must go through the inverse
        ' of MachineToSheet, using the SheetX/SheetY of the last draw.
        Dim mouseMachine As PointF = SheetToMachine(p2.X, p2.Y, SheetX, SheetY, orign, offsetX, offsetY)
        Dim sheetNo As Integer = upSheetcnt.Value
        For Each p In Me.Parts
            If p.SheetNumber <> sheetNo OrElse p.Part_Name = "Waste" Then Continue For
            If IsHoveringPart(mouseMachine, p) Then
                ' matched => maybe do something on click

                ' For instance:
                Me.Cursor = Cursors.Hand
                Me.Text = p.Part_Name
                picLabel.Image = p.lblImage
                SelectedPart = p
                DrawParts(upSheetcnt.Value)
                Exit For ' breaks after first matched part if you only want single‐click
            End If
        Next
    End Sub
    ''' <summary>
    ''' Marks the part and prints its label. MyPrint prints SelectedPart, which the Click handler
    ''' sets from the same mouse position.
    ''' </summary>
    Private Sub picSheet_DoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSheet.DoubleClick
        ' Example loop if clicking => see if any part is selected:

        Dim thisMaterial As String = cboMaterial.Text
        Dim orign As Integer = usedMaterials.Sheets(thisMaterial).orign
        Dim offsetX As Double = usedMaterials.Sheets(thisMaterial).OffsetX
        Dim offsetY As Double = usedMaterials.Sheets(thisMaterial).offsetY

        Dim mouseSheet As PointF = PixelToWorld(e.X, e.Y, 10, Scale, SheetY)
        Dim p2 = PixelToSheet(e.X, e.Y, 10, Scale, SheetY)
        Dim mouseMachine As PointF = SheetToMachine(p2.X, p2.Y, SheetX, SheetY, orign, offsetX, offsetY)
        Dim sheetNo As Integer = upSheetcnt.Value
        For Each p In Me.Parts
            If p.SheetNumber <> sheetNo OrElse p.Part_Name = "Waste" Then Continue For
            If IsHoveringPart(mouseMachine, p) Then
                ' matched => maybe do something on click

                ' For instance:
                Me.Cursor = Cursors.Hand
                Me.Text = p.Part_Name
                picLabel.Image = p.lblImage
                ' Warning is set here but not read in this form's drawing or printing.
                p.Warning = True
                DrawParts(upSheetcnt.Value)
                MyPrint()
                Exit For ' breaks after first matched part if you only want single‐click
            End If
        Next
    End Sub
    ''' <summary>
    ''' Inclusive axis-aligned box test in machine coordinates. Example: Start_X 10 and Width 20
    ''' accept x from 10 to 30, edges included. A non-rectangular part is hit anywhere inside its
    ''' box.
    ''' </summary>
    Public Function IsHoveringPart(ByVal mouseWorld As PointF, ByVal p As clsParts) As Boolean
        ' only check the part if it's on the current sheet
        If p.SheetNumber <> upSheetcnt.Value Then Return False
        If p.Material_Type <> cboMaterial.Text Then Return False

        ' If you want more accurate shape‐collision, you can use Region or path 
        ' But for typical rectangle hit‐testing, you can do bounding checks:

        ' e.g. 
        ' worldX in [Start_X .. Start_X + Width]
        ' worldY in [Start_Y .. Start_Y + Length]
        Dim xMin As Double = p.Start_X
        Dim xMax As Double = p.Start_X + p.Width
        Dim yMin As Double = p.Start_Y
        Dim yMax As Double = p.Start_Y + p.Length

        ' Parts on another sheet or material were already rejected above, so the Click handlers'
        ' own sheet filter only adds the Waste check.
        If mouseWorld.X < xMin OrElse mouseWorld.X > xMax Then Return False
        If mouseWorld.Y < yMin OrElse mouseWorld.Y > yMax Then Return False

        Return True
    End Function
    ' REVERSE TRANSFORM: screen px => “sheet coordinate space”
    ' The PixelToWorld does NOT do the origin/offset subtraction
    ' so we do the reverse here, just to see if inside the part's bounding rect.
    Private Function PixelToSheet(ByVal px As Integer, ByVal py As Integer,
                              ByVal margin As Integer, ByVal scale As Double,
                              ByVal sheetY As Double) As PointF
        ' (px - margin) => "sheet x" in inches
        ' flip Y => sheet y from top
        Dim sx As Double = (px - margin) / scale
        ' Inverse of the pixel mapping in DrawParts. Example: pixel (247.5, 135) with margin 10,
        ' Scale 6.25 and sheetY 96 gives sheet (38, 76).
        Dim sy As Double = sheetY - (py - margin) / scale
        Return New PointF(CSng(sx), CSng(sy))
    End Function

    ''' <summary>
    ''' Inverse of MachineToSheet: undo the corner shift, then add the offsets back. Example: sheet
    ''' (38,76) with origin 3 on a 48x96 sheet and zero offsets gives machine (-10,-20).
    ''' </summary>
    Private Function SheetToMachine(ByVal sx As Double, ByVal sy As Double,
                                ByVal sheetW As Double, ByVal sheetH As Double,
                                ByVal originCorner As Integer,
                                ByVal offX As Double, ByVal offY As Double) As PointF
        Dim mx As Double, my As Double

        ' Integer cases follow the SheetOriginCorner values; any other number is treated like
        ' lower left, as in MachineToSheet.
        Select Case originCorner
            Case 1 ' LL
                mx = sx
                my = sy
            Case 2 ' LR
                mx = sx - sheetW
                my = sy
            Case 3 ' UR
                mx = sx - sheetW
                my = sy - sheetH
            Case 4 ' UL
                mx = sx
                my = sy - sheetH
            Case Else
                mx = sx
                my = sy
        End Select

        ' Finally, unshift by offX, offY => machine coords
        mx += offX
        my += offY

        Return New PointF(CSng(mx), CSng(my))
    End Function


    ''' <summary>
    ''' Gives the same result as PixelToSheet for the same inputs.
    ''' </summary>
    Private Function PixelToWorld(ByVal px As Integer, ByVal py As Integer,
                                 ByVal margin As Integer, ByVal scale As Double,
                                 ByVal sheetY As Double) As PointF
        ' reverse of WorldToPixel => inverse of scale, plus flip Y
        Dim wx As Double = (px - margin) / scale
        Dim wy As Double = sheetY - (py - margin) / scale


        Return New PointF(CSng(wx), CSng(wy))
    End Function

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click

        MyPrint()

    End Sub
    ''' <summary>
    ''' Assigns the selected part the next number on its sheet and material, marks it printed,
    ''' redraws, then prints its label.
    ''' </summary>
    Private Sub MyPrint()

        If SelectedPart Is Nothing Then Exit Sub
        Dim sheetNo As Integer = SelectedPart.SheetNumber
        Dim matName As String = SelectedPart.Material_Type
        ' Max includes the selected part itself, so printing the same part again gives it a new,
        ' higher number. Example: numbers 0, 2 and 3 on the sheet give 4. The part is always in
        ' this list, so the list is never empty here.
        Dim numIdx As Integer = Me.Parts.
            Where(Function(pp) pp.SheetNumber = sheetNo AndAlso
                       pp.Material_Type = matName AndAlso
                       pp.Part_Name <> "Waste").ToList().
            Max(Function(p) p.PrintNumber)

        ' Both fields are set before DrawParts, so the redraw already shows the part in red with
        ' its new number.
        SelectedPart.Printed = True
        SelectedPart.PrintNumber = numIdx + 1
        PrintNumber = SelectedPart.PrintNumber
        picLabel.Image = SelectedPart.lblImage
        DrawParts(upSheetcnt.Value)
        ' A failing print is reported in a message box, but the part stays marked as printed and
        ' keeps its number.
        Try
            PrintDocument1.Print()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Draws the label image at the page's top-left, scaled to the DPIx by DPIy size from settings,
    ''' and can draw PrintNumber so it ends at the label's right edge.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage_1(sender As Object, e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' The check uses the saved PrinterName, not the printer actually set on PrintDocument1, so
        ' a missing saved printer blocks every page.
        Dim PrinterFound As Boolean = False
        For Each Printer As String In PrinterSettings.InstalledPrinters
            If Printer = PrinterName Then
                PrinterFound = True
                Exit For
            End If
        Next
        If PrinterFound Then
        Else
            MessageBox.Show("Printer does not exist: " & PrinterName)
            Exit Sub
        End If

        ' Clone is rotated instead of picLabel.Image, so the on-screen label keeps its
        ' orientation.
        Dim labilb2 As Image = CType(picLabel.Image.Clone(), Image)
        ' The setting must be a RotateFlipType member name; the default name means no rotation.
        labilb2.RotateFlip([Enum].Parse(GetType(RotateFlipType), modMyini.XMLReadSetting("Layout", "Rotation", "RotateNoneFlipNone", "")))
        ' These values are used as drawn width and height in page units, with defaults of 300 and
        ' 150.
        Dim LdpiX As Integer = modMyini.XMLReadSetting("Layout", "DPIx", "300", "")
        Dim LdpiY As Integer = modMyini.XMLReadSetting("Layout", "DPIy", "150", "")

        e.Graphics.DrawImage(labilb2, 0, 0, LdpiX, LdpiY)
        ' Far alignment at x = LdpiX makes the number end at the image's right edge. Values like
        ' "1" or "0" go through CBool as numbers.
        If CBool(modMyini.XMLReadSetting("Print", "PrinterOrder", "1", "")) Then e.Graphics.DrawString(CStr(PrintNumber), New Font("Arial", 14, FontStyle.Bold), Brushes.Black, LdpiX, 0, New StringFormat With {.Alignment = StringAlignment.Far})

    End Sub

    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
        frmSettings.ShowDialog()
        ' Re-reads the printer after the dialog, applying it only if it is installed.
        PrinterName = modMyini.XMLReadSetting("Print", "Printer", "None", "")
        If PrinterSettings.InstalledPrinters.Cast(Of String).Contains(PrinterName) Then PrintDocument1.PrinterSettings.PrinterName = PrinterName
    End Sub

    Private Sub cboMaterial_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMaterial.SelectedIndexChanged
        ' A new material starts on its sheet 1: the counter goes back to 1 and sheet 1 is drawn before
        ' Maximum is set to the new material's sheet count.
        upSheetcnt.Value = 1
        DrawParts(1)
        ' Value is already 1 here, so a smaller Maximum does not have to move it.
        upSheetcnt.Maximum = usedMaterials.Sheets(cboMaterial.Text).k.Count
    End Sub

    Private Sub upSheetcnt_ValueChanged(sender As Object, e As EventArgs) Handles upSheetcnt.ValueChanged
        DrawParts(upSheetcnt.Value)
    End Sub

    ''' <summary>
    ''' Prints every non-Waste part of the shown sheet and material, numbering them 1, 2, 3 in list
    ''' order. Any numbers from earlier prints are overwritten.
    ''' </summary>
    Private Sub btnPrintAll_Click(sender As Object, e As EventArgs) Handles btnPrintAll.Click
        Dim sheetNo As Integer = upSheetcnt.Value
        Dim matName As String = cboMaterial.Text
        Dim sheetParts As List(Of clsParts) = Parts.
        Where(Function(pp) pp.SheetNumber = sheetNo AndAlso
                       pp.Material_Type = matName AndAlso
                       pp.Part_Name <> "Waste").ToList()
        Dim numIdx As Integer = 0
        Try
            For Each p In sheetParts
                ' picLabel.Image and PrintNumber are set before each Print because PrintPage reads
                ' them during that call.
                numIdx += 1

                picLabel.Image = p.lblImage
                p.Printed = True
                p.PrintNumber = numIdx
                PrintNumber = numIdx
                ' An exception ends the loop, so parts after the failing one keep their old state.
                PrintDocument1.Print()

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        ' Redraw runs once after the loop whether or not printing failed, so the sheet shows the
        ' new numbers.
        DrawParts(upSheetcnt.Value)
    End Sub
End Class
