''' <summary>
''' One panel of a cabinet. X is the length (height of a door), Y the width (depth of a side).
''' GetMaterial and SavesUB keep the thickness and material name per cabinet type in
''' xmlCabSettingsFile, under the section cabinet type plus key (the part name without spaces).
''' </summary>
<Serializable> Public Class Part
    Public Name As String = ""
    Public X As Double
    Public Y As Double
    Public MaterialThickness As Double = 0.75R
    Public MaterialName As String = "Melamine"
    ''' <summary>Panels per cabinet; each CSV row multiplies it by the cabinet quantity.</summary>
    Public Qty As Integer = 1
    Public EdgeBanding As Integer = 0

    Public Function SavesUB(CabType As String, Key As String) As Boolean
        XMLWriteSettings(CabType & Key, "MaterialThickness", MaterialThickness, xmlCabSettingsFile)
        XMLWriteSettings(CabType & Key, "MaterialName", MaterialName, xmlCabSettingsFile)
        Return True
    End Function
    ''' <summary>
    ''' A key missing from the file leaves the current value in place.
    ''' </summary>
    Public Function GetMaterial(CabType As String, Key As String) As Boolean
        MaterialThickness = XMLReadSetting(CabType & Key, "MaterialThickness", MaterialThickness, xmlCabSettingsFile)
        MaterialName = XMLReadSetting(CabType & Key, "MaterialName", MaterialName, xmlCabSettingsFile)
        Return True
    End Function
End Class
