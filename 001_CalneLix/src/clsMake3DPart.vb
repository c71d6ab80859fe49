Imports devDept.Eyeshot
Imports devDept.Eyeshot.Entities

''' <summary>
''' Work unit that builds the 3D preview of one cabinet part for frmFeatureSettings.Design1: a panel Length by
''' Width by ThickNess on the wood layer, held in the block GetTopBlock returns. StartWork runs it and it then
''' puts the block's entities in the viewer.
''' </summary>
Public Class clsMake3DPart
    Inherits WorkUnit

    Public Width As Double
    Public Length As Double
    Public ThickNess As Double
    ''' <summary>True makes the next run build the part anew from the sizes above.</summary>
    Public Initialize As Boolean
    Public PartName As String = ""
    Private _Block As New Block("Part")

    Public Function GetTopBlock() As Block
        Return _Block
    End Function

    Protected Overrides Sub DoWork()
        If Not Initialize Then Return
        _Block = New Block(PartName)
        Dim panel As Mesh = Mesh.CreateBox(Length, Width, ThickNess)
        panel.LayerName = Layers.LindbergWoodLayer
        _Block.Entities.Add(panel)
        Initialize = False
    End Sub

    Protected Overrides Sub WorkCompleted(design As devDept.Eyeshot.Control.Design)
        design.Entities.Clear()
        design.Entities.AddRange(_Block.Entities)
    End Sub
End Class
