Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' Writes a Job.pnl in the XML shape 003's SaveProjectToXml gives (sheet lists as cv, 003-only
''' elements such as isWaste, EdgeTrm, GcodeFile and Side included): Birch with two sheets, Oak
''' with one, lines, an arc, a circle, one waste part, each label a PNG of its own colour.
''' </summary>
Friend Module JobFile
    ''' <summary>
    ''' Only parts named here get a label image, drawn in this colour. The waste part has none, so
    ''' four parts carry labels. Tests compare printed page pixels with these colours.
    ''' </summary>
    Friend ReadOnly Colours As New Dictionary(Of String, Color) From {
        {"Side", Color.LightGreen}, {"Top", Color.LightBlue}, {"Door", Color.Khaki}, {"Shelf", Color.Pink}}

    Friend Function Write(folder As String) As String
        Directory.CreateDirectory(folder)
        Dim file As String = Path.Combine(folder, "Job.pnl")
        ' Tests rely on this order and placement: Side, Top and Waste on Birch sheet 1, Shelf on
        ' Birch sheet 2, and Door on Oak's only sheet. Side and Door are the arched parts.
        Dim doc = <clsProjectData xmlns:xsi="http://www.w3.org/2001/XMLSchema-instance" xmlns:xsd="http://www.w3.org/2001/XMLSchema">
                      <Parts>
                          <%= Part("Side", "Birch", 1, 2, 2, 20, 40, True) %>
                          <%= Part("Top", "Birch", 1, 26, 2, 18, 30, False) %>
                          <%= Part("Waste", "Birch", 1, 2, 50, 40, 40, False) %>
                          <%= Part("Shelf", "Birch", 2, 2, 2, 30, 20, False) %>
                          <%= Part("Door", "Oak", 1, 5, 5, 30, 60, True) %>
                      </Parts>
                      <Materials><Sheets><%= Material("Birch", 2) %><%= Material("Oak", 1) %></Sheets></Materials>
                      <Waste/>
                  </clsProjectData>
        ' Save overwrites any Job.pnl already there, so each call to the same folder gives a fresh
        ' file.
        doc.Save(file)
        Return file
    End Function

    ''' <summary>
    ''' Adds one clsSheet per sheet number, each 48 by 96 by 0.75 with its own G-code name, such as
    ''' Birch1.nc and Birch2.nc for Birch's two sheets.
    ''' </summary>
    Private Function Material(name As String, sheets As Integer) As XElement
        Return <Sheet><Key><%= name %></Key><Value><PartSpacing>0.5</PartSpacing><EdgeTrm>0.25</EdgeTrm><CanRotate>false</CanRotate>
                   <cv><%= From i In Enumerable.Range(1, sheets) Select <clsSheet><Quantity>1</Quantity><SheetX>48</SheetX><SheetY>96</SheetY>
                                                                             <SheetZ>0.75</SheetZ><MaterialName><%= name %></MaterialName><GcodeFile><%= name & i %>.nc</GcodeFile></clsSheet> %></cv>
                   <NestStyle>0</NestStyle><CollectSaw>false</CollectSaw><orign>1</orign><OffsetX>0</OffsetX><offsetY>0</offsetY></Value></Sheet>
    End Function

    ''' <summary>
    ''' A straight edge: without CX, CY, Radius or isArc it carries only its two end points.
    ''' </summary>
    Private Function Seg(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As XElement
        Return <clsXYZ><X1><%= x1 %></X1><Y1><%= y1 %></Y1><X2><%= x2 %></X2><Y2><%= y2 %></Y2></clsXYZ>
    End Function

    ''' <summary>An outline with a half-round top (arc) when arched, else a rectangle with a round hole.</summary>
    Private Function Part(name As String, mat As String, sheet As Integer, x As Double, y As Double, w As Double, l As Double, arched As Boolean) As XElement
        ' For an arched part the straight sides stop half a width short, so the half circle of
        ' radius w/2 peaks at y + l. For Side, top is 2 + 40 - 10 = 32, and 32 + 10 = 42.
        Dim top As Double = If(arched, y + l - w / 2, y + l)
        ' The edges are the bottom, the right side going up and the left side going down. Last
        ' comes either the arc from right to left, 0 to 180 degrees around (x + w/2, top), or a
        ' straight top edge.
        Dim outline = <Shape><%= Seg(x, y, x + w, y) %><%= Seg(x + w, y, x + w, top) %><%= Seg(x, top, x, y) %>
                          <%= If(arched, <clsXYZ><X1><%= x + w %></X1><Y1><%= top %></Y1><X2><%= x %></X2><Y2><%= top %></Y2><CX><%= x + w / 2 %></CX><CY><%= top %></CY>
                                             <Radius><%= w / 2 %></Radius><StartAngle>0</StartAngle><EndAngle>180</EndAngle><isArc>2</isArc><ArcDir>1</ArcDir></clsXYZ>,
                                         Seg(x + w, top, x, top)) %></Shape>
        ' A label left as Nothing drops lblImageBase64 below, because a Nothing embedded in an XML
        ' literal adds nothing.
        Dim label As String = Nothing
        If Colours.ContainsKey(name) Then
            Using img As New Bitmap(300, 150), g = Graphics.FromImage(img), ms As New MemoryStream
                g.Clear(Colours(name))
                ' The black text starts at y 50, so the band above it, such as pixel (100, 20),
                ' shows only the background colour.
                g.DrawString(name & " " & mat & " " & w & " x " & l, New Font(FontFamily.GenericSansSerif, 14), Brushes.Black, 10, 50)
                img.Save(ms, ImageFormat.Png)
                label = Convert.ToBase64String(ms.ToArray())
            End Using
        End If
        Return <clsParts>
                   <Shapes>
                       <lstShape><%= outline %><isclosed>true</isclosed><isCircle>false</isCircle><isDrill>0</isDrill><Side>1</Side></lstShape>
                       <%= If(arched, Nothing, <lstShape><Shape><clsXYZ><CX><%= x + w / 2 %></CX><CY><%= y + l / 2 %></CY><Radius>2</Radius><isArc>1</isArc></clsXYZ></Shape>
                                                   <isclosed>true</isclosed><isCircle>true</isCircle><isDrill>0</isDrill><Side>2</Side></lstShape>) %>
                   </Shapes>
                   <isWaste><%= If(name = "Waste", "true", "false") %></isWaste><Warning>false</Warning>
                   <%= If(label Is Nothing, Nothing, <lblImageBase64><%= label %></lblImageBase64>) %>
                   <Part_Name><%= name %></Part_Name><Width><%= w %></Width><Length><%= l %></Length><Material_Type><%= mat %></Material_Type>
                   <Start_X><%= x %></Start_X><Start_Y><%= y %></Start_Y><SheetNumber><%= sheet %></SheetNumber>
               </clsParts>
    End Function
End Module
