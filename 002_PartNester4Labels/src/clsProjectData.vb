' Holds the data for a nesting project: the parts to place, the stock sheets grouped by material,
' and the waste pieces, all shaped for XmlSerializer. clsProjectData ties these together as two
' lists of clsParts and one clsSheets table. XmlSerializer cannot write a Dictionary, so clsSheets
' saves a list of SheetEntry key/value pairs and builds a case-insensitive dictionary from that
' list each time the list is assigned. clsParts keeps its label image out of the XML and writes it
' as base64 PNG text instead. Adding to Sheets does not change SheetsXml, so anything that must be
' saved has to go into the list as well.
Imports System.Xml.Serialization

<Serializable>
Public Class clsSheet
    Public Quantity As Double
    Public SheetX As Double
    Public SheetY As Double
    Public SheetZ As Double
    Public MaterialName As String
    Public priority As Integer
    Public Covrage As Double
End Class

''' <summary>
''' Settings for one material, including its list of stock sheets in k.
''' </summary>
<Serializable>
Public Class MaterialOfType
    Public PartSpacing As Double
    Public CanRotate As Boolean
    ''' <summary>
    ''' The XML element for this list is named "cv", so renaming it stops files saved with the old
    ''' name from loading their sheet lists.
    ''' </summary>
    <XmlArray("cv")> Public k As New List(Of clsSheet)
    Public CollectSaw As Boolean = False
    Public orign As Integer = 1
    Public OffsetX As Double = 0.0
    Public offsetY As Double = 0.0
End Class

<Serializable>
Public Class clsSheets

    ' RUNTIME dictionary (NOT serialized directly)
    <XmlIgnore>
    Public Property Sheets As New Dictionary(Of String, MaterialOfType)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' The list starts out non-null, so the getter never returns Nothing, even before any
    ''' assignment.
    ''' </summary>
    Private _SheetsXml As New List(Of SheetEntry)

    ' XML-safe list
    <XmlArray("Sheets")>
    <XmlArrayItem("Sheet")>
    Public Property SheetsXml As List(Of SheetEntry)
        Get
            Return _SheetsXml
        End Get
        Set(value As List(Of SheetEntry))
            ' Assigning Nothing stores an empty list instead, so later loops never see a null
            ' list. The rebuild makes the dictionary match the new list at once.
            _SheetsXml = If(value, New List(Of SheetEntry))
            RebuildDictionary()
        End Set
    End Property

    ' Rebuild dictionary AFTER deserialization
    Public Sub RebuildDictionary()
        ' A new dictionary replaces the old one, so entries added straight to Sheets since the
        ' last rebuild are dropped.
        Sheets = New Dictionary(Of String, MaterialOfType)(StringComparer.OrdinalIgnoreCase)

        If _SheetsXml Is Nothing Then Exit Sub

        For Each entry In _SheetsXml
            If entry Is Nothing Then Continue For
            ' Entries with blank keys are skipped. A null Value is stored as it is.
            If String.IsNullOrWhiteSpace(entry.Key) Then Continue For

            ' Assigning through the indexer overwrites instead of throwing as Add would, so
            ' duplicate keys keep the last one. With keys "Oak" and then "oak", one entry remains,
            ' holding the second value.
            Sheets(entry.Key) = entry.Value
        Next
    End Sub

End Class
<Serializable>
Public Class SheetEntry
    Public Property Key As String
    Public Property Value As MaterialOfType
End Class
''' <summary>
''' This class is exposed to COM with a fixed GUID and an AutoDual class interface, so COM clients
''' bind to the layout of its public members. Adding, removing or reordering public members changes
''' that interface for those clients.
''' </summary>
<Serializable>
<System.Runtime.InteropServices.ComVisible(True)>
<System.Runtime.InteropServices.Guid("7B770B56-624D-4F3F-9AF2-04C96AC6AF4A")>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Public Class clsParts

    Public Shapes As New List(Of lstShape) '- colleciton of shapes

    Private _File_Name As String
    Private _Part_Name As String
    Private _Width As Double
    Private _Length As Double
    Private _Depth As Double '- hHopefully there is at least a default basic  shape so get the overall W x L Sizes then apply the shapes to cut off 

    Private _Material_Type As String
    Private _Unit_Number As Integer
    Private _Quantity As Integer
    Private _CanRotate As Integer '1 -can 0=cant and user will confirm
    Private _Mirrored As Integer
    Private _Front_Back As String
    Private _Is_rotated As Integer
    Private _wasrotated As Double

    Private _Start_X As Double
    Private _Start_Y As Double '- the start x and start y may have to change depending on how kerf outlines are encorporated in the drawings     
    Private _Nest_Group As Integer
    Private _sheetNumber As Integer
    Private _PlungePoint As Integer
    Private _CutOrder As Integer
    Private _DidFit As Boolean = False
    ''' <summary>
    ''' Each new instance gets a fresh Guid. Because this is a public field, deserialization
    ''' overwrites it with the saved value.
    ''' </summary>
    Public PartID As Guid = Guid.NewGuid
    Private _PartRefEdge As String = "00"
    Private _Labeljustify As Integer = 0
    Private _LabelName As String = ""
    Private _BandedEdge As Integer
    Private _LabelID As Integer
    Private _JobNumber As String
    Private _HasMachining As Integer = 0
    Private _IncludeNest As Boolean = True
    Private _lblImage As Image
    ''' <summary>
    ''' The Image itself is excluded from XML. Its data travels through lblImageBase64 instead.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore>
    Public Property lblImage As Image
        Get
            Return _lblImage
        End Get
        Set(value As Image)
            _lblImage = value
        End Set
    End Property
    ''' <summary>
    ''' The getter encodes the image again on every read, and the setter decodes the text back into
    ''' an image when a document is loaded.
    ''' </summary>
    <Xml.Serialization.XmlElement("lblImageBase64")>
    Public Property lblImageBase64 As String
        Get
            If _lblImage IsNot Nothing Then
                Using ms As New IO.MemoryStream()
                    ' The image is always saved as PNG, whatever format it was loaded from.
                    _lblImage.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                    Return Convert.ToBase64String(ms.ToArray())
                End Using
            Else
                ' Returning Nothing leaves the element out of the XML when there is no image.
                Return Nothing
            End If
        End Get
        Set(value As String)
            ' A null or empty value leaves any existing image in place instead of clearing it.
            ' Text that is not valid base64 makes FromBase64String throw.
            If Not String.IsNullOrEmpty(value) Then
                Dim bytes() As Byte = Convert.FromBase64String(value)
                Using ms As New IO.MemoryStream(bytes)
                    Using img As Image = Image.FromStream(ms)
                        ' GDI+ needs the source stream to stay open for the life of an image made
                        ' by FromStream. Copying into a new Bitmap lets both the stream and the
                        ' temporary image be disposed here.
                        _lblImage = New Bitmap(img)
                    End Using
                End Using
            End If
        End Set
    End Property
    Property wasrotated As Double
        Get
            Return _wasrotated
        End Get
        Set(value As Double)
            _wasrotated = value
        End Set
    End Property

    Public Property IncludeNest As Boolean
        Get
            Return _IncludeNest
        End Get
        Set(value As Boolean)
            _IncludeNest = value
        End Set
    End Property
    Public Property HasMachining As Integer
        Get
            Return _HasMachining
        End Get
        Set(value As Integer)
            _HasMachining = value
        End Set
    End Property
    Public Property JobNumber As String
        Get
            Return _JobNumber
        End Get
        Set(value As String)
            _JobNumber = value
        End Set
    End Property
    Public Property LabelName As String
        Get
            Return _LabelName
        End Get
        Set(value As String)
            _LabelName = value
        End Set
    End Property
    Public Property Labeljustify As Integer
        Get
            Return _Labeljustify
        End Get
        Set(value As Integer)
            _Labeljustify = value
        End Set
    End Property
    Public Property PartRefEdge As String
        Get
            Return _PartRefEdge
        End Get
        Set(value As String)
            _PartRefEdge = value
        End Set
    End Property

    Public Property DidFit As Boolean
        Get
            Return _DidFit
        End Get
        Set(value As Boolean)
            _DidFit = value
        End Set
    End Property
    Public Property CutOrder As Integer
        Get
            Return _CutOrder
        End Get
        Set(value As Integer)
            _CutOrder = value
        End Set
    End Property
    Public Property PlungePoint As Integer
        Get
            Return _PlungePoint
        End Get
        Set(value As Integer)
            _PlungePoint = value
        End Set
    End Property

    Public Property SheetNumber As Integer
        Get
            Return _sheetNumber
        End Get
        Set(value As Integer)
            _sheetNumber = value
        End Set
    End Property

    Public Property Nest_Group As Integer
        Get
            Return _Nest_Group
        End Get
        Set(value As Integer)
            _Nest_Group = value
        End Set
    End Property

    Public Property Start_Y As Double
        Get
            Return _Start_Y
        End Get
        Set(value As Double)
            _Start_Y = value
        End Set
    End Property

    Public Property Start_X As Double
        Get
            Return _Start_X
        End Get
        Set(value As Double)
            _Start_X = value
        End Set
    End Property

    Public Property Is_rotated As Integer
        Get
            Return _Is_rotated
        End Get
        Set(value As Integer)
            _Is_rotated = value
        End Set
    End Property


    Public Property Front_Back As String
        Get
            Return _Front_Back
        End Get
        Set(value As String)
            _Front_Back = value
        End Set
    End Property

    Public Property Mirrored As Integer
        Get
            Return _Mirrored
        End Get
        Set(value As Integer)
            _Mirrored = value
        End Set
    End Property

    Public Property CanRotate As Integer
        Get
            Return _CanRotate
        End Get
        Set(value As Integer)
            _CanRotate = value
        End Set
    End Property

    Public Property Quantity As Integer
        Get
            Return _Quantity
        End Get
        Set(value As Integer)
            _Quantity = value
        End Set
    End Property

    Public Property Unit_Number As Integer
        Get
            Return _Unit_Number
        End Get
        Set(value As Integer)
            _Unit_Number = value
        End Set
    End Property

    Public Property Material_Type As String
        Get
            Return _Material_Type
        End Get
        Set(value As String)
            _Material_Type = value
        End Set
    End Property

    Public Property Depth As Double
        Get
            Return _Depth
        End Get
        Set(value As Double)
            _Depth = value
        End Set
    End Property

    Public Property Length As Double
        Get
            Return _Length
        End Get
        Set(value As Double)
            _Length = value
        End Set
    End Property

    Public Property Width As Double
        Get
            Return _Width
        End Get
        Set(value As Double)
            _Width = value
        End Set
    End Property
    Public Property BandedEdge As Integer
        Get
            Return _BandedEdge
        End Get
        Set(value As Integer)
            _BandedEdge = value
        End Set
    End Property
    Public Property LabelID As Integer
        Get
            Return _LabelID
        End Get
        Set(value As Integer)
            _LabelID = value
        End Set
    End Property
    ''' <summary>
    ''' This is computed from Width and Length only, so a 24 by 48 part gives 1152 whatever its
    ''' Depth or Shapes. Being read-only, it is not written by XmlSerializer.
    ''' </summary>
    Public ReadOnly Property Sqin As Double
        Get
            Return _Width * _Length
        End Get
    End Property

    Public Property Part_Name As String
        Get
            Return _Part_Name
        End Get
        Set(value As String)
            _Part_Name = value
        End Set
    End Property

    Public Property File_Name As String
        Get
            Return _File_Name
        End Get
        Set(value As String)
            _File_Name = value
        End Set
    End Property


    ''' <summary>
    ''' These public fields are written to XML as they are. A part created by the constructor starts
    ''' with these defaults until loading overwrites them.
    ''' </summary>
    Public WasteUseable As Boolean = True
    Public Warning As Boolean = False
    Public Printed As Boolean = False
    Public PrintNumber As Integer = 0
End Class
<Serializable>
Public Class clsProjectData  ' Main project structure
    ''' <summary>
    ''' None of these three properties is initialised, so each stays Nothing until it is assigned or
    ''' filled by deserialization. Callers must check for Nothing or assign them first.
    ''' </summary>
    Public Property Parts As List(Of clsParts)
    Public Property Materials As clsSheets
    Public Property Waste As List(Of clsParts)

End Class
