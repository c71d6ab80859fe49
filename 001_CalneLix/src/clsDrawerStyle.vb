Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' A drawer style, saved with XmlSerializer as Drawers\Styles\StyleName.xml. lstDrawerTypes(n - 1)
''' holds the layout of a cabinet with n drawers, one clsDrawerType per drawer from the top.
''' GlideName names the brand file in Drawers\Brands. DrawerCount is the count chosen for a cabinet.
''' </summary>
Public Class clsDrawerStyle
    Public StyleName As String = ""
    Public GlideName As String = ""
    Public DrawerCount As Integer
    Public lstDrawerTypes As New List(Of clsListType)

    ''' <summary>
    ''' Stores the layout for Count drawers at index Count - 1, replacing one already there.
    ''' </summary>
    Public Sub addType(Type As clsListType, Count As Integer)
        If Count - 1 < lstDrawerTypes.Count Then
            lstDrawerTypes(Count - 1) = Type
        Else
            lstDrawerTypes.Add(Type)
        End If
    End Sub

    Public Sub Save(Style As clsDrawerStyle)
        Dim s As New XmlSerializer(GetType(clsDrawerStyle))
        Dim FileName As String = SettingsFolder & "\Drawers\Styles\" & Style.StyleName & ".xml"
        Using w As New StreamWriter(FileName)
            s.Serialize(w, Style)
        End Using
    End Sub
End Class

''' <summary>
''' The drawers of one layout, from the top drawer down.
''' </summary>
Public Class clsListType
    Public lstDrawerType As New List(Of clsDrawerType)

    Public Sub addType(Type As clsDrawerType)
        lstDrawerType.Add(Type)
    End Sub
End Class

''' <summary>
''' One drawer of a layout: its front height, the height of its glide holes above the front's
''' bottom edge, and the height of its box.
''' </summary>
Public Class clsDrawerType
    Public TypeName As String = ""
    Public DrawerCount As Integer
    Public DrawerPostion As Integer
    Public FrontHeight As Double
    Public DistanceUpFromBottom As Double
    Public BoxHeight As Double
    Public AllEqual As Boolean
End Class
