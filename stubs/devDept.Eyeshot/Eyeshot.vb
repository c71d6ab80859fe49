' Stand-in for devDept.Eyeshot, the commercial 3D CAD control: the camera, material, layer, block and
' work-unit types that 001's feature preview (frmFeatureSettings, clsMake3DPart) uses. Nothing is rendered.
Imports System.Drawing
Imports System.Runtime.CompilerServices

Namespace devDept.Eyeshot

    Public Enum colorThemeType
        Auto
        Light
        Dark
    End Enum

    Public Enum projectionType
        Parallel
        Perspective
    End Enum

    Public Enum rotationType
        Turntable
        Trackball
    End Enum

    Public Enum rotationCenterType
        ViewportCenter
        CursorLocation
        Point
    End Enum

    Public Enum zoomStyleType
        AtCursorLocation
        ViewportCenter
    End Enum

    Public Enum displayType
        Wireframe
        Shaded
        Rendered
        Flat
        HiddenLines
    End Enum

    Public Enum viewType
        Top
        Bottom
        Front
        Rear
        Left
        Right
        Isometric
        Dimetric
        Trimetric
        Other
    End Enum

    Public Enum linearUnitsType
        Millimeters
        Centimeters
        Meters
        Inches
        Feet
    End Enum

    Public Enum massUnitsType
        Grams
        Kilograms
        Ounce
        Pound
    End Enum

    ''' <summary>The viewer's camera: where it stands and how it projects.</summary>
    Public Class Camera
        Public Enum perspectiveFitType
            Quick
            Accurate
        End Enum

        Public Enum navigationType
            Examine
            Walk
            Fly
        End Enum

        Public Property Target As devDept.Geometry.Point3D
        Public Property Distance As Double
        Public Property Rotation As devDept.Geometry.Quaternion
        Public Property ProjectionMode As projectionType
        Public Property FocalLength As Double
        Public Property ZoomFactor As Double
        Public Property Locked As Boolean
        Public Property NearPlaneDistanceFactor As Double

        Public Sub New(target As devDept.Geometry.Point3D, distance As Double, rotation As devDept.Geometry.Quaternion,
                       projectionMode As projectionType, focalLength As Double, zoomFactor As Double,
                       locked As Boolean, nearPlaneDistanceFactor As Double)
            Me.Target = target
            Me.Distance = distance
            Me.Rotation = rotation
            Me.ProjectionMode = projectionMode
            Me.FocalLength = focalLength
            Me.ZoomFactor = zoomFactor
            Me.Locked = locked
            Me.NearPlaneDistanceFactor = nearPlaneDistanceFactor
        End Sub
    End Class

    ''' <summary>A surface material: a colour or a texture with physical values.</summary>
    Public Class Material
        Public Property Name As String
        Public Property Diffuse As Color
        Public Property Specular As Color
        Public Property Texture As Bitmap
        Public Property Density As Double
        Public Property Environment As Single
        Public Property Shininess As Single
        Public Property TextureLength As Single
        Public Property LinearUnits As linearUnitsType
        Public Property MassUnits As massUnitsType

        Public Sub New(name As String, diffuse As Color)
            Me.Name = name
            Me.Diffuse = diffuse
        End Sub
    End Class

    Public Module MaterialExtensions
        ''' <summary>A material textured with the bitmap.</summary>
        <Extension()>
        Public Function CreateMaterial(texture As Bitmap, name As String, diffuse As Color, specular As Color) As Material
            Return New Material(name, diffuse) With {.Specular = specular, .Texture = texture}
        End Function
    End Module

    Public Class Layer
        Public Property Name As String
        Public Property Color As Color
        Public Property MaterialName As String

        Public Sub New(name As String, color As Color)
            Me.Name = name
            Me.Color = color
        End Sub
    End Class

    ''' <summary>The viewer's layers, found by name.</summary>
    Public Class LayerKeyedCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, Layer)

        Protected Overrides Function GetKeyForItem(item As Layer) As String
            Return item.Name
        End Function

        Public Overloads Sub Add(name As String, color As Color)
            Add(New Layer(name, color))
        End Sub
    End Class

    ''' <summary>The viewer's materials, found by name.</summary>
    Public Class MaterialKeyedCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, Material)

        Protected Overrides Function GetKeyForItem(item As Material) As String
            Return item.Name
        End Function
    End Class

    ''' <summary>A named group of entities.</summary>
    Public Class Block
        Public Property Name As String
        Public ReadOnly Property Entities As New List(Of devDept.Eyeshot.Entities.Entity)

        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>
    ''' A job the viewer runs through StartWork: DoWork builds the geometry, WorkCompleted hands it to the viewer.
    ''' </summary>
    Public MustInherit Class WorkUnit
        Protected MustOverride Sub DoWork()

        Protected Overridable Sub WorkCompleted(design As devDept.Eyeshot.Control.Design)
        End Sub

        Friend Sub Run(design As devDept.Eyeshot.Control.Design)
            ' In Eyeshot, DoWork runs on a background thread and the completion step follows on
            ' the UI thread. Here both run one after the other on the caller's thread.
            DoWork()
            WorkCompleted(design)
        End Sub
    End Class

End Namespace

Namespace devDept.Eyeshot.Entities

    ''' <summary>A drawable item: only its layer and bounding box are kept.</summary>
    Public Class Entity
        Public Property LayerName As String
        Public Property BoxMin As devDept.Geometry.Point3D
        Public Property BoxMax As devDept.Geometry.Point3D
    End Class

    ''' <summary>A solid made of faces; a box is all that a stand-in builds.</summary>
    Public Class Mesh
        Inherits Entity

        Public Shared Function CreateBox(width As Double, depth As Double, height As Double) As Mesh
            ' Eyeshot's CreateBox builds the box's vertices and triangles. This stub builds no
            ' faces and keeps only the corners, from the origin to (width, depth, height).
            Return New Mesh With {.BoxMin = New devDept.Geometry.Point3D(0, 0, 0),
                                  .BoxMax = New devDept.Geometry.Point3D(width, depth, height)}
        End Function
    End Class

End Namespace
