''' <summary>
''' Holds a cabinet type's corner flag and a Cut flag, saving and loading only Cut under the section
''' suffix "Is_Corner".
''' </summary>
<Serializable>
Public Class IsCornor
    Public Name As String = "Is Corner"
    Public lblName As String = ""
    Public HasButton As Boolean = True
    ''' <summary>
    ''' SavesUB never writes this field and getSettings never reads it, so it lives only in the
    ''' instance.
    ''' </summary>
    Private _IsCorner As Boolean = False
    Public Images As String = ""
    Private _Cut As Boolean = False
    Public Function SavesUB(Cabtype) As Boolean
        XMLWriteSettings(Cabtype & "Is_Corner", "Cut", _Cut, xmlCabSettingsFile)
        Return True
    End Function
    Public Function getSettings(CabType)
        _Cut = XMLReadSetting(CabType & "Is_Corner", "Cut", False, xmlCabSettingsFile)
        Return True
    End Function
    Public Property Cut As Boolean
        Get
            lblName = "Cut"
            Return _Cut
        End Get
        Set(value As Boolean)
            _Cut = value
        End Set
    End Property

    Public Property IsCorner As Boolean
        Get
            lblName = "is 90 degree"
            Return _IsCorner
        End Get
        Set(value As Boolean)
            _IsCorner = value
        End Set
    End Property

End Class
