<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHotSpotEditor
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.labtxtDesc = New System.Windows.Forms.Label()
        Me.labtxtDesc.Text = "Description"
        Me.labtxtDesc.Location = New System.Drawing.Point(12, 15)
        Me.labtxtDesc.Size = New System.Drawing.Size(110, 20)
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Location = New System.Drawing.Point(125, 12)
        Me.txtDesc.Size = New System.Drawing.Size(280, 23)
        Me.labtxtFolder = New System.Windows.Forms.Label()
        Me.labtxtFolder.Text = "Folder"
        Me.labtxtFolder.Location = New System.Drawing.Point(12, 45)
        Me.labtxtFolder.Size = New System.Drawing.Size(110, 20)
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Location = New System.Drawing.Point(125, 42)
        Me.txtFolder.Size = New System.Drawing.Size(280, 23)
        Me.labtxtImage = New System.Windows.Forms.Label()
        Me.labtxtImage.Text = "Image"
        Me.labtxtImage.Location = New System.Drawing.Point(12, 75)
        Me.labtxtImage.Size = New System.Drawing.Size(110, 20)
        Me.txtImage = New System.Windows.Forms.TextBox()
        Me.txtImage.Name = "txtImage"
        Me.txtImage.Location = New System.Drawing.Point(125, 72)
        Me.txtImage.Size = New System.Drawing.Size(280, 23)
        Me.labtxtLocation = New System.Windows.Forms.Label()
        Me.labtxtLocation.Text = "Location"
        Me.labtxtLocation.Location = New System.Drawing.Point(12, 105)
        Me.labtxtLocation.Size = New System.Drawing.Size(110, 20)
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Location = New System.Drawing.Point(125, 102)
        Me.txtLocation.Size = New System.Drawing.Size(280, 23)
        Me.labcboTypeCode = New System.Windows.Forms.Label()
        Me.labcboTypeCode.Text = "Type"
        Me.labcboTypeCode.Location = New System.Drawing.Point(12, 135)
        Me.labcboTypeCode.Size = New System.Drawing.Size(110, 20)
        Me.cboTypeCode = New System.Windows.Forms.ComboBox()
        Me.cboTypeCode.Name = "cboTypeCode"
        Me.cboTypeCode.Location = New System.Drawing.Point(125, 132)
        Me.cboTypeCode.Size = New System.Drawing.Size(280, 23)
        Me.labtxtMediaLink = New System.Windows.Forms.Label()
        Me.labtxtMediaLink.Text = "Media link"
        Me.labtxtMediaLink.Location = New System.Drawing.Point(12, 165)
        Me.labtxtMediaLink.Size = New System.Drawing.Size(110, 20)
        Me.txtMediaLink = New System.Windows.Forms.TextBox()
        Me.txtMediaLink.Name = "txtMediaLink"
        Me.txtMediaLink.Location = New System.Drawing.Point(125, 162)
        Me.txtMediaLink.Size = New System.Drawing.Size(280, 23)
        Me.labtxtURL = New System.Windows.Forms.Label()
        Me.labtxtURL.Text = "URL"
        Me.labtxtURL.Location = New System.Drawing.Point(12, 195)
        Me.labtxtURL.Size = New System.Drawing.Size(110, 20)
        Me.txtURL = New System.Windows.Forms.TextBox()
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Location = New System.Drawing.Point(125, 192)
        Me.txtURL.Size = New System.Drawing.Size(280, 23)
        Me.labtxtX = New System.Windows.Forms.Label()
        Me.labtxtX.Text = "X (longitude)"
        Me.labtxtX.Location = New System.Drawing.Point(12, 225)
        Me.labtxtX.Size = New System.Drawing.Size(110, 20)
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.txtX.Name = "txtX"
        Me.txtX.Location = New System.Drawing.Point(125, 222)
        Me.txtX.Size = New System.Drawing.Size(280, 23)
        Me.labtxtY = New System.Windows.Forms.Label()
        Me.labtxtY.Text = "Y (latitude)"
        Me.labtxtY.Location = New System.Drawing.Point(12, 255)
        Me.labtxtY.Size = New System.Drawing.Size(110, 20)
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.txtY.Name = "txtY"
        Me.txtY.Location = New System.Drawing.Point(125, 252)
        Me.txtY.Size = New System.Drawing.Size(280, 23)
        Me.labtxtRefdate = New System.Windows.Forms.Label()
        Me.labtxtRefdate.Text = "Reference date"
        Me.labtxtRefdate.Location = New System.Drawing.Point(12, 285)
        Me.labtxtRefdate.Size = New System.Drawing.Size(110, 20)
        Me.txtRefdate = New System.Windows.Forms.TextBox()
        Me.txtRefdate.Name = "txtRefdate"
        Me.txtRefdate.Location = New System.Drawing.Point(125, 282)
        Me.txtRefdate.Size = New System.Drawing.Size(280, 23)
        Me.butOK = New System.Windows.Forms.Button()
        Me.butOK.Name = "butOK"
        Me.butOK.Text = "OK"
        Me.butOK.Location = New System.Drawing.Point(12, 317)
        Me.butOK.Size = New System.Drawing.Size(90, 25)
        Me.butDelete = New System.Windows.Forms.Button()
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Text = "Delete"
        Me.butDelete.Location = New System.Drawing.Point(112, 317)
        Me.butDelete.Size = New System.Drawing.Size(90, 25)
        Me.butUsePick = New System.Windows.Forms.Button()
        Me.butUsePick.Name = "butUsePick"
        Me.butUsePick.Text = "Use Pick"
        Me.butUsePick.Location = New System.Drawing.Point(212, 317)
        Me.butUsePick.Size = New System.Drawing.Size(90, 25)
        Me.butCancel = New System.Windows.Forms.Button()
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Text = "Cancel"
        Me.butCancel.Location = New System.Drawing.Point(312, 317)
        Me.butCancel.Size = New System.Drawing.Size(90, 25)
        Me.ClientSize = New System.Drawing.Size(420, 357)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.labtxtDesc, Me.txtDesc, Me.labtxtFolder, Me.txtFolder, Me.labtxtImage, Me.txtImage, Me.labtxtLocation, Me.txtLocation, Me.labcboTypeCode, Me.cboTypeCode, Me.labtxtMediaLink, Me.txtMediaLink, Me.labtxtURL, Me.txtURL, Me.labtxtX, Me.txtX, Me.labtxtY, Me.txtY, Me.labtxtRefdate, Me.txtRefdate, Me.butOK, Me.butDelete, Me.butUsePick, Me.butCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.Name = "frmHotSpotEditor"
        Me.Text = "Hotspot"
    End Sub

    Friend WithEvents labtxtDesc As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents labtxtFolder As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents labtxtImage As System.Windows.Forms.Label
    Friend WithEvents txtImage As System.Windows.Forms.TextBox
    Friend WithEvents labtxtLocation As System.Windows.Forms.Label
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents labcboTypeCode As System.Windows.Forms.Label
    Friend WithEvents cboTypeCode As System.Windows.Forms.ComboBox
    Friend WithEvents labtxtMediaLink As System.Windows.Forms.Label
    Friend WithEvents txtMediaLink As System.Windows.Forms.TextBox
    Friend WithEvents labtxtURL As System.Windows.Forms.Label
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents labtxtX As System.Windows.Forms.Label
    Friend WithEvents txtX As System.Windows.Forms.TextBox
    Friend WithEvents labtxtY As System.Windows.Forms.Label
    Friend WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents labtxtRefdate As System.Windows.Forms.Label
    Friend WithEvents txtRefdate As System.Windows.Forms.TextBox
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butDelete As System.Windows.Forms.Button
    Friend WithEvents butUsePick As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
End Class
