''' <summary>
''' An MDF door profile, saved with BinaryFormatter as Doors\DoorName.bin: one rectangle per
''' offset, cut on the door or drawer front.
''' </summary>
<Serializable> Public Class clsDoorStyle
    Public DoorName As String = ""
    Public lstDoorOffsets As New List(Of DoorOffsets)

    Public Sub AddOffset(Offset As DoorOffsets)
        lstDoorOffsets.Add(Offset)
    End Sub
End Class

''' <summary>
''' One profile rectangle: its inset from the top/bottom and right/left edges, its depth and
''' layer.
''' </summary>
<Serializable> Public Class DoorOffsets
    Public TopBottom As Double
    Public RightLeft As Double
    Public Depth As Double
    Public LayerName As String = ""
End Class
