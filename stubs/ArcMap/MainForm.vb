' Stand-in for the ArcMap window: the add-in's toolbar (OnUpdate decides Enabled, a click calls OnClick, a tool is
' activated and gets the map's mouse-up), a plain table of contents and the map drawn from its layers.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Desktop.AddIns

Public Class MainForm
    Inherits Form

    Private Class ToolItem
        Implements ESRI.ArcGIS.Framework.ICommandItem
        Public Command As AddInCommand
    End Class

    Private ReadOnly m_App As MxApplication
    Private ReadOnly m_AddIn As AddIn
    Private ReadOnly m_Map As Map
    Private ReadOnly m_ToolBar As New ToolStrip With {.Name = "AddInToolbar"}
    Private ReadOnly m_Contents As New ListBox With {.Dock = DockStyle.Left, .Width = 160, .Name = "Contents"}
    Private ReadOnly m_View As New MapView With {.Dock = DockStyle.Fill, .BackColor = System.Drawing.Color.White, .Name = "MapView"}
    Private ReadOnly m_Status As New StatusStrip
    Private ReadOnly m_Coords As New ToolStripStatusLabel
    Private WithEvents m_Timer As New Timer With {.Interval = 500}
    Private m_Tool As AddInCommand

    Private Class MapView
        Inherits Panel
        Public Sub New()
            DoubleBuffered = True
        End Sub
    End Class

    Public Sub New(ByVal app As MxApplication, ByVal addin As AddIn)
        m_App = app
        m_AddIn = addin
        m_Map = DirectCast(app.MxDocument.FocusMap, Map)
        Text = app.Caption
        Size = New System.Drawing.Size(1000, 660)
        For Each c In addin.Commands
            Dim item As New ToolStripButton(c.Caption) With {.Tag = c, .ToolTipText = c.Tip, .Name = c.ID}
            AddHandler item.Click, AddressOf CommandClick
            m_ToolBar.Items.Add(item)
        Next
        m_ToolBar.Items.Insert(0, New ToolStripLabel(addin.ToolbarCaption & ":"))
        ' The table of contents is filled once here from the layers present at start, so layers
        ' the add-in adds or removes later never show in it, unlike ArcMap, whose table of
        ' contents follows the map.
        For i = 0 To m_Map.LayerCount - 1
            m_Contents.Items.Add(m_Map.Layer(i).Name)
        Next
        m_Status.Items.Add(m_Coords)
        Controls.Add(m_View)
        Controls.Add(m_Contents)
        Controls.Add(m_ToolBar)
        Controls.Add(m_Status)
        AddHandler m_View.Paint, AddressOf ViewPaint
        AddHandler m_View.Resize, Sub() m_View.Invalidate()
        AddHandler m_View.MouseUp, AddressOf ViewMouseUp
        AddHandler m_View.MouseMove, AddressOf ViewMouseMove
        AddHandler m_Map.Refreshed, Sub() m_View.Invalidate()
        AddHandler m_App.CurrentToolChanged, AddressOf CurrentToolChanged
        AddHandler m_Contents.SelectedIndexChanged, Sub() app.MxDocument.CurrentContentsView.SelectedItem = If(m_Contents.SelectedIndex < 0, Nothing, m_Map.Layer(m_Contents.SelectedIndex))
        UpdateCommands()
        m_Timer.Start()
    End Sub

    ''' <summary>Asks each command whether it is enabled (ArcMap does this while idle).</summary>
    Private Sub UpdateCommands() Handles m_Timer.Tick
        For Each item In m_ToolBar.Items.OfType(Of ToolStripButton)()
            Dim c = DirectCast(item.Tag, AddInCommand)
            Try
                AddInHost.Update(c.Command)
            Catch ex As Exception
            End Try
            item.Enabled = c.Enabled
            item.Checked = c Is m_Tool
        Next
    End Sub

    Private Sub CommandClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim c = DirectCast(DirectCast(sender, ToolStripItem).Tag, AddInCommand)
        If c.IsTool Then
            If m_Tool IsNot Nothing Then AddInHost.Deactivate(DirectCast(m_Tool.Command, Tool))
            m_Tool = c
            m_App.CurrentTool = New ToolItem With {.Command = c}
            AddInHost.Activate(DirectCast(c.Command, Tool))
        Else
            AddInHost.Click(DirectCast(c.Command, Button))
        End If
        UpdateCommands()
    End Sub

    ''' <summary>The add-in may set the current tool to Nothing: the active tool is deactivated.</summary>
    Private Sub CurrentToolChanged(ByVal sender As Object, ByVal e As EventArgs)
        If m_App.CurrentTool Is Nothing AndAlso m_Tool IsNot Nothing Then
            AddInHost.Deactivate(DirectCast(m_Tool.Command, Tool))
            m_Tool = Nothing
        End If
    End Sub

    Private ReadOnly Property Transformation As DisplayTransformation
        Get
            Return DirectCast(m_Map.ScreenDisplay.DisplayTransformation, DisplayTransformation)
        End Get
    End Property

    ''' <summary>
    ''' Only mouse-up reaches the active tool in this stub; ArcMap also passes mouse-down,
    ''' mouse-move, double-click and key events to it.
    ''' </summary>
    Private Sub ViewMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If m_Tool Is Nothing Then Exit Sub
        AddInHost.MouseUp(DirectCast(m_Tool.Command, Tool), New Tool.MouseEventArgs(e.X, e.Y, e.Button, ModifierKeys))
    End Sub

    Private Sub ViewMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim p = Transformation.ToMapPoint(e.X, e.Y)
        m_Coords.Text = String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.###}, {1:0.###}", p.X, p.Y)
    End Sub

    ''' <summary>Draws the visible layers (bottom first), then hands the display to AfterDraw listeners.</summary>
    Private Sub ViewPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Transformation.Width = m_View.ClientSize.Width
        Transformation.Height = m_View.ClientSize.Height
        Dim g = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Each layer is painted in a fixed colour picked by its index, whatever its renderer says,
        ' unlike ArcMap, which draws every layer with the symbols of its own renderer.
        Dim colors = {System.Drawing.Color.SteelBlue, System.Drawing.Color.SeaGreen, System.Drawing.Color.IndianRed, System.Drawing.Color.DarkOrange}
        For i = m_Map.LayerCount - 1 To 0 Step -1
            Dim fl = TryCast(m_Map.Layer(i), IFeatureLayer)
            ' Only feature layers are drawn, so raster and other layer types stay blank here,
            ' while ArcMap draws them too.
            If fl Is Nothing OrElse Not fl.Visible Then Continue For
            Dim color = colors(i Mod colors.Length)
            Using pen As New System.Drawing.Pen(color, 1.5F), brush As New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(60, color))
                Dim cursor = fl.Search(Nothing, False)
                Dim f = cursor.NextFeature()
                While f IsNot Nothing
                    If f.Shape IsNot Nothing Then DrawShape(g, f.Shape, pen, brush)
                    f = cursor.NextFeature()
                End While
            End Using
        Next
        DirectCast(m_Map.ScreenDisplay, ScreenDisplay).Graphics = g
        m_Map.OnAfterDraw(esriViewDrawPhase.esriViewForeground)
        DirectCast(m_Map.ScreenDisplay, ScreenDisplay).Graphics = Nothing
    End Sub

    Private Sub DrawShape(ByVal g As System.Drawing.Graphics, ByVal shape As IGeometry, ByVal pen As System.Drawing.Pen, ByVal brush As System.Drawing.Brush)
        Dim s = DirectCast(DirectCast(shape, ESRI.ArcGIS.esriSystem.IClone).Clone(), IGeometry)
        If m_Map.SpatialReference IsNot Nothing Then s.Project(m_Map.SpatialReference)
        Dim t = Transformation
        If TypeOf s Is IPoint Then
            Dim x, y As Integer
            t.FromMapPoint(DirectCast(s, IPoint), x, y)
            g.FillEllipse(brush, x - 4, y - 4, 8, 8)
            g.DrawEllipse(pen, x - 4, y - 4, 8, 8)
            Exit Sub
        End If
        Dim parts = DirectCast(s, IGeometryCollection)
        For k = 0 To parts.GeometryCount - 1
            Dim pc = DirectCast(parts.Geometry(k), IPointCollection)
            Dim pts(pc.PointCount - 1) As System.Drawing.Point
            For j = 0 To pc.PointCount - 1
                Dim x, y As Integer
                t.FromMapPoint(pc.Point(j), x, y)
                pts(j) = New System.Drawing.Point(x, y)
            Next
            If pts.Length < 2 Then Continue For
            If TypeOf s Is IPolygon Then
                g.FillPolygon(brush, pts)
                g.DrawPolygon(pen, pts)
            Else
                g.DrawLines(pen, pts)
            End If
        Next
    End Sub
End Class
