Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization

Module modMisc
    ''' <summary>
    ''' The field order and 32-bit integers match the Win32 RECT layout, which both API calls fill
    ''' by reference.
    ''' </summary>
    Public Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure
    ''' <summary>
    ''' This attribute id asks DWM for the window's frame bounds as it actually draws them.
    ''' </summary>
    Private Const DWMWA_EXTENDED_FRAME_BOUNDS As Integer = 9

    <DllImport("dwmapi", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Public Function DwmGetWindowAttribute(ByVal hwnd As IntPtr, ByVal dwAttribute As Integer, ByRef pvAttribute As RECT, ByVal cbAttribute As Integer) As Integer
    End Function
    <DllImport("user32.dll")> _
    Public Function GetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    End Function
    ''' <summary>
    ''' Estimates the display scaling percent from the ratio of the DWM frame width to the
    ''' GetWindowRect width.
    ''' </summary>
    Public Function GetScalingPercent(frm As System.Windows.Forms.Form) As Integer
        Dim shadowRect As New RECT
        DwmGetWindowAttribute(frm.Handle, DWMWA_EXTENDED_FRAME_BOUNDS, shadowRect, Marshal.SizeOf(shadowRect))
        Dim actualRect As New RECT
        GetWindowRect(frm.Handle, actualRect)

        ' The ratio is scaled to percent, floored to a multiple of 25, and raised by 25 for
        ' bordered forms. For example, widths 1500/1000 give 150, which becomes 175 with a border
        ' and 150 borderless. Widths 1010/1000 give 101, which floors to 100.
        Return Int(((shadowRect.right - shadowRect.left) / (actualRect.right - actualRect.left)) * 100 / 25) * 25 + If(frm.FormBorderStyle = FormBorderStyle.None, 0, 25)

    End Function
    ''' <summary>
    ''' Returns True when the form's top-left corner lies inside the working area of any screen.
    ''' Edges count as inside.
    ''' </summary>
    Public Function IsOnScreen(form As System.Windows.Forms.Form) As Boolean
        ' Ensures that the windows isn't off screen / support for multiple monitors
        Dim screens As Screen() = Screen.AllScreens
        Dim CenterOfForm As Point
        For Each Scrn As Screen In screens
            'Give leway for user to move form
            CenterOfForm = New Point(CInt((form.Left + form.Width) / 2), CInt((form.Top + form.Height) / 2))
            ' On a 1920-wide screen at X=0, Left=1920 still passes but Left=1921 does not.
            If form.Left >= Scrn.WorkingArea.X And form.Left <= Scrn.WorkingArea.X + Scrn.WorkingArea.Width Then
                If form.Top >= Scrn.WorkingArea.Y And form.Top <= Scrn.WorkingArea.Y + Scrn.WorkingArea.Height Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Deserializes SettingsFolder\Drawers\Styles\&lt;Style&gt;.xml into a clsDrawerStyle. There is
    ''' no declared return type, so callers receive Object. A missing file throws from ReadAllText.
    ''' </summary>
    Public Function getDrawerStyleControl(Style As String)
        Dim f As FileInfo
        Dim [myClass] As New clsDrawerStyle
        Dim strXMLOutput As String
        Dim ReadXMLMain As System.Xml.Serialization.XmlSerializer

        strXMLOutput = IO.File.ReadAllText(SettingsFolder & "\Drawers\Styles\" & Style & ".xml")

        ReadXMLMain = New XmlSerializer(GetType(clsDrawerStyle))

        Dim reader As System.IO.StringReader
        reader = New System.IO.StringReader(strXMLOutput)

        [myClass] = CType(ReadXMLMain.Deserialize(reader), clsDrawerStyle)
        Return [myClass]
    End Function
    ''' <summary>
    ''' Does the same as the style loader, but reads Drawers\Brands\&lt;Brand&gt;.xml into a
    ''' clsDrawers.
    ''' </summary>
    Public Function getDrawerBrandControl(Brand As String)
        Dim f As FileInfo
        Dim [myClass] As New clsDrawers
        Dim strXMLOutput As String
        Dim ReadXMLMain As System.Xml.Serialization.XmlSerializer

        strXMLOutput = IO.File.ReadAllText(SettingsFolder & "\Drawers\Brands\" & Brand & ".xml")

        ReadXMLMain = New XmlSerializer(GetType(clsDrawers))

        Dim reader As System.IO.StringReader
        reader = New System.IO.StringReader(strXMLOutput)

        [myClass] = CType(ReadXMLMain.Deserialize(reader), clsDrawers)
        Return [myClass]
    End Function


End Module
