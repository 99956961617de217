''' <summary>
''' Lets the user place and edit map points on a zoomable image, using the rows of the first table
''' in the assigned DataSet. The caller must set Data, ImgPath, WebPt1, WebPt2 and ScaleFactor
''' before the form loads. Each row's x/y goes through NAD83toPROJ4 with g_3857 and is divided by
''' m_SF to get image pixels, then multiplied by _scale for display. A mouse-up stores a marker in
''' unscaled pixels, and the toolbar buttons send it back through PROJ4toNAD83 to add a row or
''' update the current row. The link labels measure distances between two markers and derive a new
''' m_SF from a known distance.
''' </summary>
Public Class frmImageHotspot

    ''' <summary>
    ''' Size of PictureBox1 at zoom 1. Set when the form loads and by Button3, and used as the base
    ''' for every zoom step.
    ''' </summary>
    Private _originalSize As New Size
    Private _scale As Single = 1.0F
    ''' <summary>
    ''' Recomputed on each zoom click, so this starting value is only a placeholder.
    ''' </summary>
    Private _scaleDelta As Single = 0.0001F
    ''' <summary>
    ''' Height-to-width ratio of the picture box as designed, captured once on load so that
    ''' refitting keeps the aspect.
    ''' </summary>
    Private _ratio As Single = 1.0F
    ''' <summary>
    ''' Marker in unscaled image pixels. The default PointF (0,0) serves as "no marker", so a marker
    ''' at the exact origin is treated as absent.
    ''' </summary>
    Private m_Marker As New PointF
    Private m_ImgPath As String = ""
    Private m_data As DataSet = Nothing
    Private m_webpt1 As PNT2D
    Private m_webpt2 As PNT2D
    Private m_geopt1 As PNT2D
    Private m_geopt2 As PNT2D
    ''' <summary>
    ''' Multiplies unscaled pixel coordinates into projected units, and projected units are divided
    ''' by it to get pixels.
    ''' </summary>
    Private m_SF As Double                   'scale factor
    Private m_dx As Double
    Private m_dy As Double
    Friend Property ImgPath() As String
        Get
            Return m_ImgPath
        End Get
        Set(ByVal value As String)
            m_ImgPath = value
        End Set
    End Property

    Friend Property Data() As DataSet
        Get
            Return m_data
        End Get
        Set(ByVal value As DataSet)
            m_data = value
        End Set
    End Property
    Friend Property WebPt1() As PNT2D
        Get
            Return m_webpt1
        End Get
        Set(ByVal value As PNT2D)
            m_webpt1 = value
        End Set
    End Property
    Friend Property WebPt2() As PNT2D
        Get
            Return m_webpt2
        End Get
        Set(ByVal value As PNT2D)
            m_webpt2 = value
        End Set
    End Property
    Friend Property GeoPt1() As PNT2D
        Get
            Return m_geopt1
        End Get
        Set(ByVal value As PNT2D)
            m_geopt1 = value
        End Set
    End Property
    Friend Property GeoPt2() As PNT2D
        Get
            Return m_geopt2
        End Get
        Set(ByVal value As PNT2D)
            m_geopt2 = value
        End Set
    End Property
    Friend Property ScaleFactor() As Double
        Get
            Return m_SF
        End Get
        Set(ByVal value As Double)
            m_SF = value
        End Set
    End Property
    Private Sub frmImageHotspot_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        _originalSize = PictureBox1.Size
        _ratio = PictureBox1.Height / PictureBox1.Width
        ' Fits the width to the panel and keeps the aspect. For example, a 400x300 box in an
        ' 800-wide panel becomes 800x600.
        PictureBox1.Size = New Size(Panel1.Width, CInt(Panel1.Width * _ratio))
        _originalSize = PictureBox1.Size
        _scale = 1.0F
        PictureBox1.Refresh()

        ' Binding the grid to table 0 means that edits through the grid and rows added to the
        ' table share the same data that Paint reads.
        Dim dt As DataTable = m_data.Tables(0)
        DataGridView1.DataSource = dt

        m_dx = m_webpt1.X
        m_dy = m_webpt2.Y
        txtSF.Text = m_SF.ToString

    End Sub

    Private Sub frmImageHotspot_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' The step grows with the current displayed size. At 800x600, sqrt(480000)*0.0001 ≈ 0.069,
        ' so _scale goes from 1 to about 1.069 and the box becomes about 855x642.
        _scaleDelta = Math.Sqrt(PictureBox1.Width * PictureBox1.Height) * 0.0001
        _scale += _scaleDelta

        'Set image size based on original image scaled by _scale
        PictureBox1.Size = New Size(Math.Round(_originalSize.Width * _scale), Math.Round(_originalSize.Height * _scale))
        PictureBox1.Refresh()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Same step as zoom-in but subtracted, so each step is sized from the current area.
        _scaleDelta = Math.Sqrt(PictureBox1.Width * PictureBox1.Height) * 0.0001
        _scale -= _scaleDelta

        ' Set image size based on original image scaled by _scale
        PictureBox1.Size = New Size(Math.Round(_originalSize.Width * _scale), Math.Round(_originalSize.Height * _scale))
        PictureBox1.Refresh()
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click

    End Sub
    Private Sub PictureBox1_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        ' Dividing by _scale turns screen pixels into unscaled image pixels. For example, e.X=200
        ' at _scale 2 gives 100.
        TextBox1.Text = (e.X / _scale).ToString & "," & (e.Y / _scale).ToString
        'show projected coordinates 
        Dim PrjX As Double = m_SF * e.X / _scale
        Dim PrjY As Double = m_SF * e.Y / _scale

        TextBox2.Text = PrjX.ToString & "," & PrjY.ToString

    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Resets the zoom by refitting to the panel width and making that size the new base.
        PictureBox1.Size = New Size(Panel1.Width, CInt(Panel1.Width * _ratio))
        _originalSize = PictureBox1.Size
        _scale = 1.0F
        PictureBox1.Refresh()
    End Sub

    Private Sub PictureBox1_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp

        ' Stored unscaled so the marker stays on the same image spot after later zoom changes.
        Dim pt As New PointF(e.X / _scale, e.Y / _scale)
        m_Marker = pt
        PictureBox1.Refresh()

    End Sub

    Private Sub PictureBox1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        ' Rows with a null or DBNull x are skipped. Others are projected, then divided by m_SF and
        ' multiplied by _scale to land on the displayed image.
        For Each row As DataGridViewRow In DataGridView1.Rows
            If row.Cells("x").Value IsNot Nothing Then
                If Not IsDBNull(row.Cells("x").Value) Then
                    Dim pt As PNT2D = NAD83toPROJ4(CDbl(row.Cells("x").Value), CDbl(row.Cells("y").Value), g_3857)
                    pt.X = pt.X * _scale / m_SF
                    pt.Y = pt.Y * _scale / m_SF
                    ' A 10x10 circle centred on the point.
                    Dim points As New RectangleF(pt.X - 5, pt.Y - 5, 10, 10)
                    e.Graphics.DrawEllipse(Pens.Blue, points)
                    e.Graphics.FillEllipse(Brushes.Blue, points)

                    ' Selected rows are refilled yellow over the blue dot.
                    If row.Selected Then
                        e.Graphics.DrawEllipse(Pens.Blue, points)
                        e.Graphics.FillEllipse(Brushes.Yellow, points)
                    Else
                        e.Graphics.DrawEllipse(Pens.Blue, points)
                        e.Graphics.FillEllipse(Brushes.Blue, points)
                    End If
                End If

            End If
        Next

        If m_Marker <> Nothing Then
            ' Scaled back to screen pixels from the stored unscaled position.
            Dim points As New RectangleF(m_Marker.X * _scale - 5, m_Marker.Y * _scale - 5, 10, 10)
            e.Graphics.DrawEllipse(Pens.Blue, points)
            e.Graphics.FillEllipse(Brushes.Red, points)
        End If

    End Sub


    Private Sub ToolStripButton1_Click(sender As Object, e As System.EventArgs) Handles ToolStripButton1.Click
        ' Converts the marker to projected units, then back to x/y, and appends it to table 0,
        ' where the bound grid shows it.
        Dim pt As PNT2D = PROJ4toNAD83(m_Marker.X * m_SF, m_Marker.Y * m_SF, g_3857)
        Dim row As DataRow = m_data.Tables(0).Rows.Add

        row.Item("image") = "image"
        row.Item("exclude") = "no"
        row.Item("x") = pt.X
        row.Item("y") = pt.Y
    End Sub

    Private Sub DataGridView1_CellMouseClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        ' Header clicks report row index -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub
        DataGridView1.Rows(e.RowIndex).Selected = True
    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As System.EventArgs) Handles DataGridView1.SelectionChanged
        ' Any selection change drops the current marker and clears the preview before loading the
        ' image named in the row's "image" column.
        m_Marker = Nothing
        PictureBox1.Refresh()
        PictureBox2.Image = Nothing
        PictureBox2.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox2.Tag = Nothing
        GC.Collect()

        Try
            ' If the load fails, the error is swallowed and the preview and Tag stay empty.
            PictureBox2.Image = ShowImage(m_ImgPath & "\" & DataGridView1.CurrentRow.Cells("image").Value)
            PictureBox2.Tag = m_ImgPath & "\" & DataGridView1.CurrentRow.Cells("image").Value

        Catch ex As Exception

        End Try

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The text shows projected coordinates, while the Tag keeps the raw unscaled pixel point
        ' that the distance calculation uses.
        txtPoint1.Text = m_SF * m_Marker.X & "," & m_SF * m_Marker.Y
        txtPoint1.Tag = m_Marker

    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        txtPoint2.Text = m_SF * m_Marker.X & "," & m_SF * m_Marker.Y
        txtPoint2.Tag = m_Marker
    End Sub

    Private Sub LinkLabel3_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        txtDistance1.Text = ""
        Try
            ' Pixel distance between the two stored points, converted to projected units with the
            ' current m_SF. On any error the box stays blank.
            txtDistance1.Text = GetDistance(CType(txtPoint2.Tag, PointF), CType(txtPoint1.Tag, PointF)) * m_SF

        Catch ex As Exception

        End Try
    End Sub

    Private Sub LinkLabel4_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        Dim sf As Double = m_SF
        Try
            ' The new factor is the known distance divided by the measured distance. With m_SF at
            ' 1, a measured 250 and a known 500 give 2. Val returns 0 for non-numeric text, so the
            ' check keeps the old factor instead of dividing by zero.
            If Val(txtDistance1.Text) <> 0 Then sf = Val(txtDistance2.Text) / Val(txtDistance1.Text)
        Catch ex As Exception

        End Try

        txtSF.Text = sf.ToString
        m_SF = sf
    End Sub

    Private Sub LinkLabel6_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        ' Resetting to 1 makes measured distances raw pixels, ready for calibration.
        txtSF.Text = "1"
        m_SF = 1.0
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub tlUpdateXY_Click(sender As System.Object, e As System.EventArgs) Handles tlUpdateXY.Click
        ' Needs both a marker and a current row. The values written to the cells flow into the
        ' bound DataRow.
        If m_Marker = Nothing Then Exit Sub
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        Dim row As DataGridViewRow = DataGridView1.CurrentRow

        Dim pt As PNT2D = PROJ4toNAD83(m_Marker.X * m_SF, m_Marker.Y * m_SF, g_3857)
        row.Cells("x").Value = pt.X
        row.Cells("y").Value = pt.Y
    End Sub

    Private Sub PictureBox2_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox2.Click

    End Sub

    Private Sub PictureBox2_DoubleClick(sender As System.Object, e As System.EventArgs) Handles PictureBox2.DoubleClick
        Try
            ' Tag holds the full path set when the selection changed, so a preview that failed to
            ' load opens nothing.
            If PictureBox2.Tag IsNot Nothing Then
                Dim imgfilename As String = PictureBox2.Tag
                OpenGSViewer(imgfilename)
            End If
        Catch ex As Exception

        End Try

    End Sub
End Class
