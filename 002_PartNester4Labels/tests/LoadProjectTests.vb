Imports System.IO
Imports System.Xml.Serialization
Imports PartNester4_Labels
Imports Xunit

Public Class LoadProjectTests
    Friend Shared Function MakeProject() As clsProjectData
        Dim proj As New clsProjectData With {.Parts = New List(Of clsParts), .Materials = New clsSheets, .Waste = New List(Of clsParts)}
        Dim mat As New MaterialOfType
        mat.k.Add(New clsSheet With {.SheetX = 48, .SheetY = 96, .MaterialName = "Birch"})
        proj.Materials.SheetsXml.Add(New SheetEntry With {.Key = "Birch", .Value = mat})
        proj.Materials.RebuildDictionary()
        Dim part As New clsParts With {.Part_Name = "Side", .Material_Type = "Birch", .SheetNumber = 1,
                                       .Width = 12, .Length = 30, .Start_X = 1, .Start_Y = 1}
        part.Shapes.Add(New lstShape)
        proj.Parts.Add(part)
        Return proj
    End Function

    <Fact>
    Public Sub JobFileLoadsIntoTheMainForm()
        Dim file As String = Path.Combine(Path.GetTempPath(), "LabelsLoad.pnl")
        Using fs As New FileStream(file, FileMode.Create)
            Dim serializer As New XmlSerializer(GetType(clsProjectData))
            serializer.Serialize(fs, MakeProject())
        End Using

        Using form As New frmMain
            form.LoadProjectData(file)
            Assert.Equal(1, form.cboMaterial.Items.Count)
            Assert.Equal("Birch", form.cboMaterial.Items(0))
            Assert.Equal(1, form.Parts.Count)
        End Using
    End Sub
End Class
