Imports System.IO

''' <summary>
''' Points the program's settings folder at a fresh folder seeded from 001_CalneLix/settings, as start.sh seeds
''' the real one, and keeps it for the whole run; the program's forms on it.
''' </summary>
Module TestSettings
    Private _folder As String

    Public Function Seed() As String
        If _folder IsNot Nothing Then Return _folder
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(dir.FullName, "settings", "Scripts"))
            dir = dir.Parent
        End While
        _folder = Path.Combine(Path.GetTempPath(), "CalneLixTests_" & Guid.NewGuid().ToString("N"))
        CopyDir(Path.Combine(dir.FullName, "settings"), _folder)
        Directory.CreateDirectory(Path.Combine(_folder, "DXF"))
        CalneLix.modMyini.SettingsFolder = _folder
        CalneLix.modMyini.xmlFile = _folder & "\CPP.xml"
        CalneLix.modMyini.xmlCabSettingsFile = _folder & "\Cabinets.xml"
        Return _folder
    End Function

    Private Sub CopyDir(source As String, target As String)
        Directory.CreateDirectory(target)
        For Each f In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)))
        Next
        For Each d In Directory.GetDirectories(source)
            CopyDir(d, Path.Combine(target, Path.GetFileName(d)))
        Next
    End Sub

    ''' <summary>The program's main form (its default instance, as the program's files use it), shown.</summary>
    Public Function MainForm() As CalneLix.frmMain
        Seed()
        Dim f = CalneLix.My.MyProject.Forms.frmMain
        If Not f.Visible Then f.Show()
        f.Cabinets.Clear()
        f.lstCabinets.Items.Clear()
        Return f
    End Function

    ''' <summary>Fills the main form's entries and adds the cabinet through its Add button.</summary>
    Public Sub AddCabinet(f As CalneLix.frmMain, type As String, width As Double, height As Double, depth As Double, qty As Integer)
        f.cboCabinetType.SelectedItem = type
        f.txtEntry(0).Text = width
        f.txtEntry(1).Text = height
        f.txtEntry(2).Text = depth
        f.txtEntry(3).Text = qty
        f.btnAdd.PerformClick()
    End Sub
End Module
