Imports System.IO

''' <summary>
''' One nested part: its size, its placement on a sheet, cut data and label data. Serializable for
''' XML save and load.
''' </summary>
<System.Serializable()> Public Class clsParts
    ''' <summary>
    ''' The backing fields are read directly by getPlungePoint and Sqin. Setting one through its
    ''' property and reading it from either method therefore agree without any extra step.
    ''' </summary>
    Private _File_Name As String
    Private _Part_Name As String
    Private _Width As Double
    Private _Length As Double
    Private _Depth As Double
    Private _Material_Type As String
    Private _Unit_Number As Integer
    Private _Quantity As Integer
    Private _CanRotate As Integer
    Private _Mirrored As Integer
    Private _Front_Back As String
    Private _Is_rotated As Integer
    Private _Start_X As Double
    Private _Start_Y As Double
    Private _Nest_Group As Integer
    Private _sheetNumber As Integer
    Private _MsheetNumber As Integer
    Private _PlungePoint As Integer
    Private _CutOrder As Integer
    Private _CadNumber As Integer
    Private _CadNumber2 As Integer
    ''' <summary>
    ''' DidFit starts False on every new part and stays so until a caller sets it.
    ''' </summary>
    Private _DidFit As Boolean = False
    Private _PartID As String = ""
    ''' <summary>
    ''' PartRefEdge starts as the two-character text "00" rather than Nothing, so reading it before
    ''' any assignment gives that text.
    ''' </summary>
    Private _PartRefEdge As String = "00"
    Private _Labeljustify As Integer = 0
    Private _LabelName As String = ""
    Private _BandedEdge As Integer
    Private _LabelID As Integer
    ''' <summary>
    ''' This field is Boolean even though the DirectDXF property exposes String. Every read and
    ''' write goes through VB's Boolean/String conversion.
    ''' </summary>
    Private _DirectDXF As Boolean = False
    Private _JobNumber As String
    Private _HasMachining As Integer = 0
    ''' <summary>
    ''' The image lives only in this field. XML save and load reach it through lblImageBase64.
    ''' </summary>
    Private _lblImage As Drawing.Image
    ''' <summary>
    ''' An Image cannot be written as XML directly, so lblImageBase64 carries it instead.
    ''' </summary>
    <Xml.Serialization.XmlIgnore>
    Public Property lblImage As Drawing.Image
        Get
            ' The stored Image object itself is returned, so changes a caller makes to it are seen
            ' by this part too.
            Return _lblImage
        End Get
        Set(value As Drawing.Image)
            ' Only the reference is kept. If the caller disposes the image it passed in, this part
            ' is left holding a disposed image.
            _lblImage = value
        End Set
    End Property

    ' For serialization — Base64 string
    <Xml.Serialization.XmlElement("lblImageBase64")>
    Public Property lblImageBase64 As String
        Get
            ' Encoded as PNG. With no image, Nothing is returned and the element is left empty.
            If _lblImage IsNot Nothing Then
                ' A fresh MemoryStream is used for each read, so every call re-encodes the current
                ' image from scratch.
                Using ms As New MemoryStream()
                    _lblImage.Save(ms, Drawing.Imaging.ImageFormat.Png)
                    ' ToArray copies the whole buffer no matter where the stream position ends up.
                    ' The Return inside Using still disposes the stream before the value leaves.
                    Return Convert.ToBase64String(ms.ToArray())
                End Using
            End If
            Return Nothing
        End Get
        Set(value As String)
            ' Empty or missing text leaves the current image in place rather than clearing it.
            If Not String.IsNullOrEmpty(value) Then
                ' Text that is not valid Base64 throws FormatException here.
                Dim bytes As Byte() = Convert.FromBase64String(value)
                ' The decoded bytes are wrapped in a stream because Image.FromStream reads only
                ' from a stream.
                Using ms As New MemoryStream(bytes)
                    Using img = Drawing.Image.FromStream(ms)
                        ' The image is copied into a new Bitmap because an image from FromStream
                        ' needs its stream to stay open. The copy lets both Using blocks dispose
                        ' the stream and the temporary image safely.
                        _lblImage = New Drawing.Bitmap(img)
                    End Using
                End Using
            End If
        End Set
    End Property
    ''' <summary>
    ''' HasMachining is an Integer starting at 0, and the setter takes any value unchecked.
    ''' </summary>
    Property HasMachining As Integer
        Get
            Return _HasMachining
        End Get
        Set(value As Integer)
            _HasMachining = value
        End Set
    End Property
    Property JobNumber As String
        Get
            Return _JobNumber
        End Get
        Set(value As String)
            _JobNumber = value
        End Set
    End Property
    ''' <summary>
    ''' The field behind this is Boolean, so a value passes through VB conversion. "True"/"False"
    ''' work, and other text throws InvalidCastException.
    ''' </summary>
    Property DirectDXF As String
        Get
            ' A Boolean returned through a String property comes out as the text "True" or
            ' "False".
            Return _DirectDXF
        End Get
        Set(value As String)
            _DirectDXF = value
        End Set
    End Property
    Property LabelName As String
        Get
            Return _LabelName
        End Get
        Set(value As String)
            _LabelName = value
        End Set
    End Property
    Property Labeljustify As Integer
        Get
            Return _Labeljustify
        End Get
        Set(value As Integer)
            _Labeljustify = value
        End Set
    End Property
    Property PartRefEdge As String
        Get
            Return _PartRefEdge
        End Get
        Set(value As String)
            _PartRefEdge = value
        End Set
    End Property

    ''' <summary>
    ''' PartID starts as an empty string rather than Nothing.
    ''' </summary>
    Property PartID As String
        Get
            Return _PartID
        End Get
        Set(value As String)
            _PartID = value
        End Set
    End Property
    Property DidFit As Boolean
        Get
            Return _DidFit
        End Get
        Set(value As Boolean)
            _DidFit = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the corner of the placed part picked by PlungePoint. 0 is the start, 1 adds Width on
    ''' X, 2 adds both, and 3 adds Length on Y. For example, start (10, 20), Width 30, Length 40 and
    ''' point 2 give (40, 60). Any other value leaves both at 0. Only minx and miny are set.
    ''' </summary>
    Public Function getPlungePoint() As minMax
        Dim returnValue As New minMax
        ' The method reads only _PlungePoint, _Start_X, _Start_Y, _Width and _Length. Is_rotated
        ' and Mirrored are not consulted, so the corners come from Width and Length as stored.
        Select Case _PlungePoint
            Case 0
                returnValue.minx = _Start_X
                returnValue.miny = _Start_Y
            ' With start (10, 20) and Width 30, point 1 gives (40, 20), the corner along X only.
            Case 1
                returnValue.minx = _Start_X + _Width
                returnValue.miny = _Start_Y
            Case 2
                returnValue.minx = _Start_X + _Width
                returnValue.miny = _Start_Y + _Length
            ' With start (10, 20) and Length 40, point 3 gives (10, 60). Points 0 to 3 thus walk
            ' around the rectangle's corners in order.
            Case 3
                returnValue.minx = _Start_X
                returnValue.miny = _Start_Y + _Length
        End Select

        ' minx and miny carry a single point here, not a range.
        Return returnValue
    End Function
    Property CutOrder As Integer
        Get
            Return _CutOrder
        End Get
        Set(value As Integer)
            _CutOrder = value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores any Integer. Only 0 to 3 pick a corner in getPlungePoint.
    ''' </summary>
    Property PlungePoint As Integer
        Get
            Return _PlungePoint
        End Get
        Set(value As Integer)
            _PlungePoint = value
        End Set
    End Property
    Property CadNumber2 As Integer
        Get
            Return _CadNumber2
        End Get
        Set(value As Integer)
            _CadNumber2 = value
        End Set
    End Property
    Property CadNumber As Integer
        Get
            Return _CadNumber
        End Get
        Set(value As Integer)
            _CadNumber = value
        End Set
    End Property

    ''' <summary>
    ''' MSheetNumber and SheetNumber use separate fields, so setting one never changes the other.
    ''' </summary>
    Property MSheetNumber As Integer
        Get
            Return _MsheetNumber
        End Get
        Set(value As Integer)
            _MsheetNumber = value
        End Set
    End Property
    Property SheetNumber As Integer
        Get
            Return _sheetNumber
        End Get
        Set(value As Integer)
            _sheetNumber = value
        End Set
    End Property
    Property Nest_Group As Integer
        Get
            Return _Nest_Group
        End Get
        Set(value As Integer)
            _Nest_Group = value
        End Set
    End Property
    ''' <summary>
    ''' Start_Y is the Y origin from which getPlungePoint adds Length for points 2 and 3.
    ''' </summary>
    Property Start_Y As Double
        Get
            Return _Start_Y
        End Get
        Set(value As Double)
            _Start_Y = value
        End Set
    End Property
    ''' <summary>
    ''' Start_X is the X origin from which getPlungePoint adds Width for points 1 and 2.
    ''' </summary>
    Property Start_X As Double
        Get
            Return _Start_X
        End Get
        Set(value As Double)
            _Start_X = value
        End Set
    End Property
    ''' <summary>
    ''' DXFGoe is a public field, not a property. XmlSerializer writes public fields too, so it is
    ''' part of the saved XML unless its type prevents that.
    ''' </summary>
    Public DXFGoe As clsDXF_Read
    ''' <summary>
    ''' Is_rotated is kept as an Integer flag, and nothing in this class reads it.
    ''' </summary>
    Property Is_rotated As Integer
        Get
            Return _Is_rotated
        End Get
        Set(value As Integer)
            _Is_rotated = value
        End Set
    End Property
    Property Front_Back As String
        Get
            Return _Front_Back
        End Get
        Set(value As String)
            _Front_Back = value
        End Set
    End Property
    Property Mirrored As Integer
        Get
            Return _Mirrored
        End Get
        Set(value As Integer)
            _Mirrored = value
        End Set
    End Property
    ''' <summary>
    ''' CanRotate is also an Integer, stored as given with no range check.
    ''' </summary>
    Property CanRotate As Integer
        Get
            Return _CanRotate
        End Get
        Set(value As Integer)
            _CanRotate = value
        End Set
    End Property
    ''' <summary>
    ''' Quantity is stored unchecked, so zero or negative counts are kept as set.
    ''' </summary>
    Property Quantity As Integer
        Get
            Return _Quantity
        End Get
        Set(value As Integer)
            _Quantity = value
        End Set
    End Property
    Property Unit_Number As Integer
        Get
            Return _Unit_Number
        End Get
        Set(value As Integer)
            _Unit_Number = value
        End Set
    End Property
    Property Material_Type As String
        Get
            Return _Material_Type
        End Get
        Set(value As String)
            _Material_Type = value
        End Set
    End Property
    ''' <summary>
    ''' Depth is not used by Sqin or getPlungePoint, so only Width and Length affect those results.
    ''' </summary>
    Property Depth As Double
        Get
            Return _Depth
        End Get
        Set(value As Double)
            _Depth = value
        End Set
    End Property
    ''' <summary>
    ''' Length is the Y extent used by getPlungePoint and the second factor in Sqin.
    ''' </summary>
    Property Length As Double
        Get
            Return _Length
        End Get
        Set(value As Double)
            _Length = value
        End Set
    End Property
    ''' <summary>
    ''' Width is the X extent used by getPlungePoint and the first factor in Sqin.
    ''' </summary>
    Property Width As Double
        Get
            Return _Width
        End Get
        Set(value As Double)
            _Width = value
        End Set
    End Property
    Property BandedEdge As Integer
        Get
            Return _BandedEdge
        End Get
        Set(value As Integer)
            _BandedEdge = value
        End Set
    End Property
    Property LabelID As Integer
        Get
            Return _LabelID
        End Get
        Set(value As Integer)
            _LabelID = value
        End Set
    End Property

    ''' <summary>
    ''' Width times Length in the part's units. For example, 12 by 24 gives 288.
    ''' </summary>
    ReadOnly Property Sqin As Double
        Get
            ' The product is computed on each read and never stored or rounded. A zero size gives
            ' 0, and one negative side gives a negative area.
            Return _Width * _Length
        End Get

    End Property
    Property Part_Name As String
        Get
            Return _Part_Name
        End Get
        Set(value As String)
            _Part_Name = value
        End Set
    End Property
    ''' <summary>
    ''' File_Name is plain text with no path checks. It starts as Nothing until set.
    ''' </summary>
    Property File_Name As String
        Get
            Return _File_Name
        End Get
        Set(value As String)
            _File_Name = value
        End Set
    End Property

End Class
