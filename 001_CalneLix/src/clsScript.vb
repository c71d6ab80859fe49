' Reads cabinet values for scripts: a named part's X, Y and thickness, drawer front heights and
' count from the drawer style, and the height of a drawer's hole. The functions declare no return
' type, so each result comes back as an Object holding a Double.
Imports System.Runtime.CompilerServices

Public Class clsScript
    Function getPartX(cb As clsCabinet, PartName As String)
        Dim returnValue As Double = cb.Parts(PartName).X
        Return returnValue
    End Function
    Function getPartY(cb As clsCabinet, PartName As String)
        Dim returnValue As Double = cb.Parts(PartName).Y
        Return returnValue
    End Function
    Function getMaterialThickness(ByVal cb As clsCabinet, PartName As String)
        Dim returnValue As Double = cb.Parts(PartName).MaterialThickness
        Return returnValue
    End Function
    Function GetDrawerHeight(ByVal cb As clsCabinet, ByVal lstDrawerTypes As Integer, ByVal lstDrawerType As Integer)
        Dim returnValue As Double

        returnValue = cb.DrawerStyle.lstDrawerTypes(lstDrawerTypes).lstDrawerType(lstDrawerType).FrontHeight
        Return returnValue
    End Function
    Function GetDrawerCount(ByVal cb As clsCabinet)
        Dim returnValue As Double
        returnValue = cb.DrawerStyle.DrawerCount
        Return returnValue
    End Function
    ''' <summary>
    ''' Measures up from the cabinet bottom, using the drawer-type set at index DrawerCount-1; the
    ''' toe kick notch and doors are fetched from FetureList by key.
    ''' </summary>
    Function GetDrawerHoleX(cb As clsCabinet, ByVal DrwNo As Integer)
        Dim DrawerNo As Integer
        Dim Bottom As Double
        Dim Door As New Doors
        Dim TopReveal As Double
        Dim cut As New ToeKickNotch
        cut = cb.FetureList("ToeKickNotch")
        Dim bottomCut As Double = 0
        Bottom = cb.DrawerStyle.DrawerCount
        Door = cb.FetureList("Doors")
        ' Drawer 0, and any drawer but the last, is counted down from the top. For example, with
        ' top reveal 3, between reveal 2, fronts 200 and 150, DrwNo 1 and DistanceUpFromBottom 30:
        ' 3+202+152-30-2 = 325, so a height of 720 gives 395.
        If DrwNo < Bottom - 1 Or DrwNo = 0 Then
            TopReveal = Door.Top_Reveal
            For DrawerNo = 0 To DrwNo
                TopReveal = TopReveal + cb.DrawerStyle.lstDrawerTypes(Bottom - 1).lstDrawerType(DrawerNo).FrontHeight + Door.BetweenReveal
            Next
            TopReveal = TopReveal - cb.DrawerStyle.lstDrawerTypes(Bottom - 1).lstDrawerType(DrwNo).DistanceUpFromBottom - Door.BetweenReveal
            Return cb.Height - TopReveal
        Else
            ' The last of several drawers is placed from the bottom: its DistanceUpFromBottom plus
            ' the bottom reveal, plus the notch height only when the notch is cut.
            If cut.Cut Then bottomCut = cut.height
            TopReveal = cb.DrawerStyle.lstDrawerTypes(Bottom - 1).lstDrawerType(Bottom - 1).DistanceUpFromBottom + bottomCut + Door.Bottom_Reveal
            Return TopReveal
        End If
    End Function
End Class
