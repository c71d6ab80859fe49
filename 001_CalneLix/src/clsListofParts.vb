' Loads a part table from PartList.csv in the settings folder and looks up a part's ID, reference
' edge and label justification by name, returning the first entry whose name matches.
Imports System.IO

Public Class clsListofParts
    Public lstParts As New List(Of clsPartsList)

    Public Sub LoadList()
        Dim fle As String = SettingsFolder & "\PartList.csv"

        If File.Exists(fle) Then
            Dim lines As String()
            lines = File.ReadAllLines(fle)

            Dim line As String()
            Dim part As New clsPartsList
            ' Starting at 1 skips the first line; each later line becomes one entry, appended to
            ' lstParts without clearing it, so loading twice doubles the list.
            For i As Integer = 1 To lines.Count - 1
                part = New clsPartsList
                line = lines(i).Split(","c)
                ' Fields are read in order and errors are swallowed, so a short or bad line still
                ' adds a part: "7,Side" keeps ID 7 and name Side, with edge "01" and justify 0.
                Try
                    part.PartID = line(0)
                    part.PartName = line(1)
                    part.PartEdge = line(2)
                    part.LabelJustify = CInt(line(3))
                Catch ex As Exception

                End Try
                lstParts.Add(part)
            Next
        End If
    End Sub

    Public Function GetLabelJust(partName As String) As Integer
        ' Only the argument is trimmed; stored names are compared as loaded, so a CSV name with
        ' leading or trailing spaces never matches.
        partName = partName.Trim
        For i = 0 To lstParts.Count - 1
            If partName = lstParts(i).PartName Then
                Return lstParts(i).LabelJustify
            End If

        Next
        ' An unknown name gives 0, the same value as a part loaded without a justify field.
        Return 0
    End Function
    Public Function GetID(partName As String) As String
        partName = partName.Trim
        For i = 0 To lstParts.Count - 1
            If partName = lstParts(i).PartName Then
                Return lstParts(i).PartID
            End If

        Next
        Return False
    End Function
    Public Function GetRefEdge(partName As String) As String
        partName = partName.Trim
        For i = 0 To lstParts.Count - 1
            If partName = lstParts(i).PartName Then
                Return lstParts(i).PartEdge
            End If

        Next
        Return False
    End Function


End Class


Public Class clsPartsList
    Private _PartName As String
    Private _PartID As String = "000"
    Private _PartEdge As String = "01"
    Private _LabelJustify As Integer = 0

    Property PartID As String
        Get
            Return _PartID
        End Get
        Set(value As String)
            _PartID = value
        End Set
    End Property
    Property PartName As String
        Get
            Return _PartName
        End Get
        Set(value As String)
            _PartName = value
        End Set
    End Property
    Property PartEdge As String
        Get
            Return _PartEdge
        End Get
        Set(value As String)
            _PartEdge = value
        End Set
    End Property
    Property LabelJustify As Integer
        Get
            Return _LabelJustify
        End Get
        Set(value As Integer)
            _LabelJustify = value
        End Set
    End Property

End Class
