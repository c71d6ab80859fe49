' Stand-in for devDept.Eyeshot.Control, the commercial 3D CAD viewer control of 001's feature preview
' (frmFeatureSettings.Design1) and the viewer settings its designer file builds. A renderer is not rebuilt:
' the control shows nothing of its own; it keeps its layers, materials, entities and settings and runs the
' work units given to StartWork.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace devDept.Eyeshot.Control

    Public Enum mouseButtonsZPR
        None
        Left
        Middle
        Right
    End Enum

    Public Enum modifierKeys
        None
        Shift
        Ctrl
        Alt
    End Enum

    Public Enum coordinateSystemPositionType
        TopLeft
        TopRight
        BottomLeft
        BottomRight
    End Enum

    ''' <summary>A viewer decoration or input setting, keeping the values the designer gives it.</summary>
    Public MustInherit Class ViewerSetting
        Public ReadOnly Property Values As Object()

        ''' <summary>
        ''' Eyeshot's setting types take typed constructor arguments and apply them. Here each
        ''' argument is only stored in Values and has no effect.
        ''' </summary>
        Protected Sub New(values As Object())
            Me.Values = values
        End Sub
    End Class

    Public Class MouseButton
        Public Property Button As mouseButtonsZPR
        Public Property ModifierKey As modifierKeys

        Public Sub New(button As mouseButtonsZPR, modifierKey As modifierKeys)
            Me.Button = button
            Me.ModifierKey = modifierKey
        End Sub
    End Class

    Public Class ToolBarButton
        Inherits ViewerSetting

        Public Enum styleType
            PushButton
            ToggleButton
        End Enum

        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class CancelToolBarButton
        Inherits ToolBarButton
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class HomeToolBarButton
        Inherits ToolBarButton
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class MagnifyingGlassToolBarButton
        Inherits ToolBarButton
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class ZoomWindowToolBarButton
        Inherits ToolBarButton
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class ZoomToolBarButton
        Inherits ToolBarButton
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class PanToolBarButton
        Inherits ToolBarButton
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class RotateToolBarButton
        Inherits ToolBarButton
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class ZoomFitToolBarButton
        Inherits ToolBarButton
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class ToolBar
        Inherits ViewerSetting

        Public Enum positionType
            HorizontalTopLeft
            HorizontalTopCenter
            HorizontalTopRight
            VerticalTopLeft
            VerticalTopRight
        End Enum

        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class ProgressBar
        Inherits ViewerSetting

        Public Enum styleType
            Linear
            Circular
        End Enum

        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class BackgroundSettings
        Inherits ViewerSetting
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class Legend
        Inherits ViewerSetting
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class Histogram
        Inherits ViewerSetting
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class RotateSettings
        Inherits ViewerSetting
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class ZoomSettings
        Inherits ViewerSetting
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class PanSettings
        Inherits ViewerSetting
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class NavigationSettings
        Inherits ViewerSetting
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class CoordinateSystemIcon
        Inherits ViewerSetting
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class ViewCubeIcon
        Inherits ViewerSetting
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class Grid
        Inherits ViewerSetting
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    Public Class OriginSymbol
        Inherits ViewerSetting
        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
        End Sub
    End Class

    ''' <summary>One view of the scene: its camera and the direction it looks from.</summary>
    Public Class Viewport
        Inherits ViewerSetting

        Public Property Camera As devDept.Eyeshot.Camera
        Public Property ViewType As devDept.Eyeshot.viewType

        Public Sub New(ParamArray values As Object())
            MyBase.New(values)
            For Each v In values
                If TypeOf v Is devDept.Eyeshot.Camera Then Camera = v
                If TypeOf v Is devDept.Eyeshot.viewType Then ViewType = v
            Next
        End Sub

        Public Sub SetView(view As devDept.Eyeshot.viewType)
            ViewType = view
        End Sub
    End Class

    ''' <summary>The 3D viewer control. It draws nothing of its own (a plain panel).</summary>
    Public Class Design
        Inherits UserControl
        Implements ISupportInitialize

        Public Event WorkCompleted(sender As Object, e As devDept.WorkCompletedEventArgs)

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property ProgressBar As ProgressBar
        Public ReadOnly Property Viewports As New List(Of Viewport)
        Public ReadOnly Property Layers As New devDept.Eyeshot.LayerKeyedCollection
        Public ReadOnly Property Materials As New devDept.Eyeshot.MaterialKeyedCollection
        Public ReadOnly Property Entities As New List(Of devDept.Eyeshot.Entities.Entity)

        Public ReadOnly Property ActiveViewport As Viewport
            Get
                If Viewports.Count = 0 Then Viewports.Add(New Viewport())
                Return Viewports(0)
            End Get
        End Property

        ''' <summary>Runs the work unit (here on the calling thread) and then raises WorkCompleted.</summary>
        Public Sub StartWork(workUnit As devDept.Eyeshot.WorkUnit)
            ' Eyeshot's StartWork hands the unit to a background worker and returns at once,
            ' raising WorkCompleted later. Here the unit and the event both finish before
            ' StartWork returns.
            workUnit.Run(Me)
            RaiseEvent WorkCompleted(Me, New devDept.WorkCompletedEventArgs(workUnit))
        End Sub

        ''' <summary>Fits the view to the scene: with nothing drawn, only a repaint.</summary>
        Public Sub ZoomFit()
            Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
