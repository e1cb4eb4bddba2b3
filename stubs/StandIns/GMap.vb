' Stand-in for the GMap.NET map control (not served by NuGet): only the members the program and its
' designer use. It keeps Position, Zoom, MapProvider and the overlays with their markers, and paints
' the centre and each marker with its tooltip; it draws no map tiles.
Imports System.ComponentModel

Namespace GMap.NET
    Public Enum MouseWheelZoomType
        MousePositionAndCenter
        MousePositionWithoutCenter
        ViewCenter
    End Enum

    Public Structure PointLatLng
        Public Sub New(lat As Double, lng As Double)
            Me.Lat = lat
            Me.Lng = lng
        End Sub
        Public Property Lat As Double
        Public Property Lng As Double
    End Structure
End Namespace

Namespace GMap.NET.MapProviders
    Public Class GMapProvider
        Public ReadOnly Property Name As String
        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class GMapProviders
        Public Shared ReadOnly GoogleMap As New GMapProvider("GoogleMap")
        Public Shared ReadOnly GoogleSatelliteMap As New GMapProvider("GoogleSatelliteMap")
    End Class
End Namespace

Namespace GMap.NET.WindowsForms
    Public Enum HelperLineOptions
        DontShow
        ShowAlways
        ShowOnModifierKey
    End Enum

    Public Enum ScaleModes
        [Integer]
        ScaleDown
        Dynamic
    End Enum

    Public Enum MarkerTooltipMode
        OnMouseOver
        Never
        Always
    End Enum

    Public Class GMapMarker
        Public Sub New(pos As PointLatLng)
            Position = pos
        End Sub
        Public Property Position As PointLatLng
        Public Property ToolTipText As String
        Public Property ToolTipMode As MarkerTooltipMode
    End Class

    Public Class GMapOverlay
        Public ReadOnly Property Markers As New List(Of GMapMarker)
    End Class

    Public Class GMapControl
        Inherits UserControl

        Private _position As PointLatLng
        Private _zoom As Double
        Private _provider As MapProviders.GMapProvider

        <Browsable(False)> Public ReadOnly Property Overlays As New List(Of GMapOverlay)
        Public Property Bearing As Single
        Public Property CanDragMap As Boolean
        Public Property EmptyTileColor As Color
        Public Property GrayScaleMode As Boolean
        Public Property HelperLineOption As HelperLineOptions
        Public Property LevelsKeepInMemory As Integer
        Public Property MarkersEnabled As Boolean
        Public Property MaxZoom As Integer
        Public Property MinZoom As Integer
        Public Property MouseWheelZoomEnabled As Boolean
        Public Property MouseWheelZoomType As MouseWheelZoomType
        Public Property NegativeMode As Boolean
        Public Property PolygonsEnabled As Boolean
        Public Property RetryLoadTile As Integer
        Public Property RoutesEnabled As Boolean
        Public Property ScaleMode As ScaleModes
        Public Property SelectedAreaFillColor As Color
        Public Property ShowTileGridLines As Boolean
        Public Property ShowCenter As Boolean
        Public Property DragButton As MouseButtons

        Public Property MapProvider As MapProviders.GMapProvider
            Get
                Return _provider
            End Get
            Set(value As MapProviders.GMapProvider)
                _provider = value
                Invalidate()
            End Set
        End Property

        Public Property Position As PointLatLng
            Get
                Return _position
            End Get
            Set(value As PointLatLng)
                _position = value
                Invalidate()
            End Set
        End Property

        Public Property Zoom As Double
            Get
                Return _zoom
            End Get
            Set(value As Double)
                ' The value is kept as given, without the clamp to MinZoom and MaxZoom that
                ' GMap.NET applies.
                _zoom = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Centres on the markers of all overlays (the overlay id is not kept here).</summary>
        Public Function ZoomAndCenterMarkers(overlayId As String) As Boolean
            Dim all = Overlays.SelectMany(Function(o) o.Markers).ToList()
            If all.Count = 0 Then Return False
            ' Only the position moves, to the plain average of the markers' coordinates; GMap.NET
            ' also sets a zoom that fits all the markers in view.
            Position = New PointLatLng(all.Average(Function(m) m.Position.Lat), all.Average(Function(m) m.Position.Lng))
            Return True
        End Function

        ' Degrees a pixel at the current zoom, as on a 256-pixel Mercator tile.
        Private Function ToScreen(p As PointLatLng) As PointF
            ' Latitude and longitude share one linear scale here, whereas GMap.NET places points
            ' by the Mercator projection, so away from the equator markers appear in different
            ' places than on the real map.
            Dim scale As Double = 256 * 2 ^ _zoom / 360
            Return New PointF(CSng(Width / 2 + (p.Lng - _position.Lng) * scale), CSng(Height / 2 - (p.Lat - _position.Lat) * scale))
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            g.Clear(EmptyTileColor)
            g.DrawString(String.Format("{0}  {1:0.0000}, {2:0.0000}  zoom {3}", _provider?.Name, _position.Lat, _position.Lng, _zoom), Font, Brushes.White, 4, 4)
            If ShowCenter Then
                g.DrawLine(Pens.Red, Width \ 2 - 5, Height \ 2 - 5, Width \ 2 + 5, Height \ 2 + 5)
                g.DrawLine(Pens.Red, Width \ 2 - 5, Height \ 2 + 5, Width \ 2 + 5, Height \ 2 - 5)
            End If
            If Not MarkersEnabled Then Return
            For Each m In Overlays.SelectMany(Function(o) o.Markers)
                Dim pt = ToScreen(m.Position)
                g.FillEllipse(Brushes.DodgerBlue, pt.X - 6, pt.Y - 12, 12, 12)
                If m.ToolTipMode = MarkerTooltipMode.Always AndAlso m.ToolTipText <> "" Then
                    g.DrawString(m.ToolTipText, Font, Brushes.Yellow, pt.X + 8, pt.Y - 12)
                End If
            Next
        End Sub
    End Class
End Namespace

Namespace GMap.NET.WindowsForms.Markers
    Public Enum GMarkerGoogleType
        none
        arrow
        blue
        blue_small
        blue_dot
        green
        red
    End Enum

    Public Class GMarkerGoogle
        Inherits GMapMarker
        Public ReadOnly Property Type As GMarkerGoogleType
        Public Sub New(p As PointLatLng, type As GMarkerGoogleType)
            MyBase.New(p)
            Me.Type = type
        End Sub
    End Class
End Namespace
