<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuildSearch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBuildSearch))
    Me.TabControl1 = New System.Windows.Forms.TabControl()
    Me.TabPage1 = New System.Windows.Forms.TabPage()
    Me.ListView1 = New System.Windows.Forms.ListView()
    Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.Button1 = New System.Windows.Forms.Button()
    Me.txtType = New System.Windows.Forms.TextBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.cboSearchField = New System.Windows.Forms.ComboBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.cboLayer = New System.Windows.Forms.ComboBox()
    Me.butUpdate = New System.Windows.Forms.Button()
    Me.butDelete = New System.Windows.Forms.Button()
    Me.butAdd = New System.Windows.Forms.Button()
    Me.TabPage2 = New System.Windows.Forms.TabPage()
    Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
    Me.ListBox1 = New System.Windows.Forms.ListBox()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.RadioButton2 = New System.Windows.Forms.RadioButton()
    Me.RadioButton1 = New System.Windows.Forms.RadioButton()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.TextBox1 = New System.Windows.Forms.TextBox()
    Me.DataGridView1 = New System.Windows.Forms.DataGridView()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.cbodesc3 = New System.Windows.Forms.ComboBox()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.cboDesc2 = New System.Windows.Forms.ComboBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.cboDesc = New System.Windows.Forms.ComboBox()
    Me.chkDesc = New System.Windows.Forms.CheckBox()
    Me.chkDesc2 = New System.Windows.Forms.CheckBox()
    Me.chkDesc3 = New System.Windows.Forms.CheckBox()
    Me.TabControl1.SuspendLayout()
    Me.TabPage1.SuspendLayout()
    Me.TabPage2.SuspendLayout()
    Me.SplitContainer1.Panel1.SuspendLayout()
    Me.SplitContainer1.Panel2.SuspendLayout()
    Me.SplitContainer1.SuspendLayout()
    Me.Panel1.SuspendLayout()
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'TabControl1
    '
    Me.TabControl1.Controls.Add(Me.TabPage1)
    Me.TabControl1.Controls.Add(Me.TabPage2)
    Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControl1.Location = New System.Drawing.Point(0, 0)
    Me.TabControl1.Name = "TabControl1"
    Me.TabControl1.SelectedIndex = 0
    Me.TabControl1.Size = New System.Drawing.Size(839, 513)
    Me.TabControl1.TabIndex = 1
    '
    'TabPage1
    '
    Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
    Me.TabPage1.Controls.Add(Me.Label6)
    Me.TabPage1.Controls.Add(Me.cbodesc3)
    Me.TabPage1.Controls.Add(Me.Label5)
    Me.TabPage1.Controls.Add(Me.cboDesc2)
    Me.TabPage1.Controls.Add(Me.Label3)
    Me.TabPage1.Controls.Add(Me.cboDesc)
    Me.TabPage1.Controls.Add(Me.chkDesc)
    Me.TabPage1.Controls.Add(Me.chkDesc2)
    Me.TabPage1.Controls.Add(Me.chkDesc3)
    Me.TabPage1.Controls.Add(Me.ListView1)
    Me.TabPage1.Controls.Add(Me.Button1)
    Me.TabPage1.Controls.Add(Me.txtType)
    Me.TabPage1.Controls.Add(Me.Label4)
    Me.TabPage1.Controls.Add(Me.Label2)
    Me.TabPage1.Controls.Add(Me.cboSearchField)
    Me.TabPage1.Controls.Add(Me.Label1)
    Me.TabPage1.Controls.Add(Me.cboLayer)
    Me.TabPage1.Controls.Add(Me.butUpdate)
    Me.TabPage1.Controls.Add(Me.butDelete)
    Me.TabPage1.Controls.Add(Me.butAdd)
    Me.TabPage1.Location = New System.Drawing.Point(4, 24)
    Me.TabPage1.Name = "TabPage1"
    Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage1.Size = New System.Drawing.Size(831, 485)
    Me.TabPage1.TabIndex = 0
    Me.TabPage1.Text = "General"
    '
    'ListView1
    '
    Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
    Me.ListView1.FullRowSelect = True
    Me.ListView1.GridLines = True
    Me.ListView1.HideSelection = False
    Me.ListView1.Location = New System.Drawing.Point(8, 50)
    Me.ListView1.MultiSelect = False
    Me.ListView1.Name = "ListView1"
    Me.ListView1.Size = New System.Drawing.Size(366, 421)
    Me.ListView1.TabIndex = 13
    Me.ListView1.UseCompatibleStateImageBehavior = False
    Me.ListView1.View = System.Windows.Forms.View.Details
    '
    'ColumnHeader1
    '
    Me.ColumnHeader1.Text = "Layer"
    Me.ColumnHeader1.Width = 150
    '
    'ColumnHeader2
    '
    Me.ColumnHeader2.Text = "Search"
    Me.ColumnHeader2.Width = 100
    '
    'ColumnHeader3
    '
    Me.ColumnHeader3.Text = "Desc"
    Me.ColumnHeader3.Width = 100
    '
    'ColumnHeader4
    '
    Me.ColumnHeader4.Text = "Type"
    Me.ColumnHeader4.Width = 100
    '
    'Button1
    '
    Me.Button1.Location = New System.Drawing.Point(280, 6)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(94, 38)
    Me.Button1.TabIndex = 12
    Me.Button1.Text = "Build"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'txtType
    '
    Me.txtType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtType.Location = New System.Drawing.Point(385, 373)
    Me.txtType.Name = "txtType"
    Me.txtType.Size = New System.Drawing.Size(438, 23)
    Me.txtType.TabIndex = 11
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(382, 355)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(33, 15)
    Me.Label4.TabIndex = 10
    Me.Label4.Text = "Type"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(380, 123)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(70, 15)
    Me.Label2.TabIndex = 7
    Me.Label2.Text = "Search Field"
    '
    'cboSearchField
    '
    Me.cboSearchField.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cboSearchField.FormattingEnabled = True
    Me.cboSearchField.Location = New System.Drawing.Point(380, 141)
    Me.cboSearchField.Name = "cboSearchField"
    Me.cboSearchField.Size = New System.Drawing.Size(443, 23)
    Me.cboSearchField.TabIndex = 6
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(380, 64)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(104, 15)
    Me.Label1.TabIndex = 5
    Me.Label1.Text = "GeoSync GO Layer"
    '
    'cboLayer
    '
    Me.cboLayer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cboLayer.FormattingEnabled = True
    Me.cboLayer.Location = New System.Drawing.Point(380, 82)
    Me.cboLayer.Name = "cboLayer"
    Me.cboLayer.Size = New System.Drawing.Size(443, 23)
    Me.cboLayer.TabIndex = 4
    '
    'butUpdate
    '
    Me.butUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.butUpdate.Location = New System.Drawing.Point(729, 6)
    Me.butUpdate.Name = "butUpdate"
    Me.butUpdate.Size = New System.Drawing.Size(94, 38)
    Me.butUpdate.TabIndex = 3
    Me.butUpdate.Text = "Update"
    Me.butUpdate.UseVisualStyleBackColor = True
    '
    'butDelete
    '
    Me.butDelete.AutoSize = True
    Me.butDelete.Image = CType(resources.GetObject("butDelete.Image"), System.Drawing.Image)
    Me.butDelete.Location = New System.Drawing.Point(52, 6)
    Me.butDelete.Name = "butDelete"
    Me.butDelete.Size = New System.Drawing.Size(38, 38)
    Me.butDelete.TabIndex = 2
    Me.butDelete.UseVisualStyleBackColor = True
    '
    'butAdd
    '
    Me.butAdd.AutoSize = True
    Me.butAdd.Image = CType(resources.GetObject("butAdd.Image"), System.Drawing.Image)
    Me.butAdd.Location = New System.Drawing.Point(8, 6)
    Me.butAdd.Name = "butAdd"
    Me.butAdd.Size = New System.Drawing.Size(38, 38)
    Me.butAdd.TabIndex = 1
    Me.butAdd.UseVisualStyleBackColor = True
    '
    'TabPage2
    '
    Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
    Me.TabPage2.Controls.Add(Me.SplitContainer1)
    Me.TabPage2.Location = New System.Drawing.Point(4, 24)
    Me.TabPage2.Name = "TabPage2"
    Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage2.Size = New System.Drawing.Size(831, 485)
    Me.TabPage2.TabIndex = 1
    Me.TabPage2.Text = "Preview and Test"
    '
    'SplitContainer1
    '
    Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
    Me.SplitContainer1.Name = "SplitContainer1"
    '
    'SplitContainer1.Panel1
    '
    Me.SplitContainer1.Panel1.Controls.Add(Me.ListBox1)
    Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
    '
    'SplitContainer1.Panel2
    '
    Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView1)
    Me.SplitContainer1.Size = New System.Drawing.Size(825, 479)
    Me.SplitContainer1.SplitterDistance = 297
    Me.SplitContainer1.TabIndex = 0
    '
    'ListBox1
    '
    Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ListBox1.FormattingEnabled = True
    Me.ListBox1.ItemHeight = 15
    Me.ListBox1.Location = New System.Drawing.Point(0, 64)
    Me.ListBox1.Name = "ListBox1"
    Me.ListBox1.Size = New System.Drawing.Size(297, 415)
    Me.ListBox1.TabIndex = 0
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.RadioButton2)
    Me.Panel1.Controls.Add(Me.RadioButton1)
    Me.Panel1.Controls.Add(Me.Button2)
    Me.Panel1.Controls.Add(Me.TextBox1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(297, 64)
    Me.Panel1.TabIndex = 0
    '
    'RadioButton2
    '
    Me.RadioButton2.AutoSize = True
    Me.RadioButton2.Location = New System.Drawing.Point(88, 10)
    Me.RadioButton2.Name = "RadioButton2"
    Me.RadioButton2.Size = New System.Drawing.Size(72, 19)
    Me.RadioButton2.TabIndex = 2
    Me.RadioButton2.Text = "Contains"
    Me.RadioButton2.UseVisualStyleBackColor = True
    '
    'RadioButton1
    '
    Me.RadioButton1.AutoSize = True
    Me.RadioButton1.Checked = True
    Me.RadioButton1.Location = New System.Drawing.Point(5, 10)
    Me.RadioButton1.Name = "RadioButton1"
    Me.RadioButton1.Size = New System.Drawing.Size(77, 19)
    Me.RadioButton1.TabIndex = 1
    Me.RadioButton1.TabStop = True
    Me.RadioButton1.Text = "Startswith"
    Me.RadioButton1.UseVisualStyleBackColor = True
    '
    'Button2
    '
    Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Button2.Location = New System.Drawing.Point(249, 34)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(36, 23)
    Me.Button2.TabIndex = 0
    Me.Button2.Text = "Go"
    Me.Button2.UseVisualStyleBackColor = True
    '
    'TextBox1
    '
    Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TextBox1.Location = New System.Drawing.Point(5, 34)
    Me.TextBox1.Name = "TextBox1"
    Me.TextBox1.Size = New System.Drawing.Size(243, 23)
    Me.TextBox1.TabIndex = 0
    '
    'DataGridView1
    '
    Me.DataGridView1.AllowUserToAddRows = False
    Me.DataGridView1.AllowUserToDeleteRows = False
    Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
    Me.DataGridView1.Name = "DataGridView1"
    Me.DataGridView1.ReadOnly = True
    Me.DataGridView1.Size = New System.Drawing.Size(524, 479)
    Me.DataGridView1.TabIndex = 0
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(383, 271)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(104, 15)
    Me.Label6.TabIndex = 26
    Me.Label6.Text = "Description Field 3"
    '
    'cbodesc3
    '
    Me.cbodesc3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cbodesc3.FormattingEnabled = True
    Me.cbodesc3.Location = New System.Drawing.Point(383, 289)
    Me.cbodesc3.Name = "cbodesc3"
    Me.cbodesc3.Size = New System.Drawing.Size(440, 23)
    Me.cbodesc3.TabIndex = 25
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(382, 220)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(104, 15)
    Me.Label5.TabIndex = 24
    Me.Label5.Text = "Description Field 2"
    '
    'cboDesc2
    '
    Me.cboDesc2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cboDesc2.FormattingEnabled = True
    Me.cboDesc2.Location = New System.Drawing.Point(382, 238)
    Me.cboDesc2.Name = "cboDesc2"
    Me.cboDesc2.Size = New System.Drawing.Size(441, 23)
    Me.cboDesc2.TabIndex = 23
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(380, 171)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(104, 15)
    Me.Label3.TabIndex = 22
    Me.Label3.Text = "Description Field 1"
    '
    'cboDesc
    '
    Me.cboDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cboDesc.FormattingEnabled = True
    Me.cboDesc.Location = New System.Drawing.Point(380, 189)
    Me.cboDesc.Name = "cboDesc"
    Me.cboDesc.Size = New System.Drawing.Size(443, 23)
    Me.cboDesc.TabIndex = 21
    '
    'chkDesc
    '
    Me.chkDesc.AutoSize = True
    Me.chkDesc.Location = New System.Drawing.Point(490, 171)
    Me.chkDesc.Name = "chkDesc"
    Me.chkDesc.Size = New System.Drawing.Size(116, 19)
    Me.chkDesc.TabIndex = 27
    Me.chkDesc.Text = "Include Field Tag"
    Me.chkDesc.UseVisualStyleBackColor = True
    '
    'chkDesc2
    '
    Me.chkDesc2.AutoSize = True
    Me.chkDesc2.Location = New System.Drawing.Point(490, 220)
    Me.chkDesc2.Name = "chkDesc2"
    Me.chkDesc2.Size = New System.Drawing.Size(116, 19)
    Me.chkDesc2.TabIndex = 28
    Me.chkDesc2.Text = "Include Field Tag"
    Me.chkDesc2.UseVisualStyleBackColor = True
    '
    'chkDesc3
    '
    Me.chkDesc3.AutoSize = True
    Me.chkDesc3.Location = New System.Drawing.Point(490, 271)
    Me.chkDesc3.Name = "chkDesc3"
    Me.chkDesc3.Size = New System.Drawing.Size(116, 19)
    Me.chkDesc3.TabIndex = 29
    Me.chkDesc3.Text = "Include Field Tag"
    Me.chkDesc3.UseVisualStyleBackColor = True
    '
    'frmBuildSearch
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(839, 513)
    Me.Controls.Add(Me.TabControl1)
    Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
    Me.Name = "frmBuildSearch"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Build Search File"
    Me.TabControl1.ResumeLayout(False)
    Me.TabPage1.ResumeLayout(False)
    Me.TabPage1.PerformLayout()
    Me.TabPage2.ResumeLayout(False)
    Me.SplitContainer1.Panel1.ResumeLayout(False)
    Me.SplitContainer1.Panel2.ResumeLayout(False)
    Me.SplitContainer1.ResumeLayout(False)
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
  Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
  Friend WithEvents ListView1 As System.Windows.Forms.ListView
  Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
  Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
  Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
  Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents txtType As System.Windows.Forms.TextBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents cboSearchField As System.Windows.Forms.ComboBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents cboLayer As System.Windows.Forms.ComboBox
  Friend WithEvents butUpdate As System.Windows.Forms.Button
  Friend WithEvents butDelete As System.Windows.Forms.Button
  Friend WithEvents butAdd As System.Windows.Forms.Button
  Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
  Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
  Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
  Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
  Friend WithEvents Button2 As System.Windows.Forms.Button
  Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
  Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents cbodesc3 As System.Windows.Forms.ComboBox
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents cboDesc2 As System.Windows.Forms.ComboBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents cboDesc As System.Windows.Forms.ComboBox
  Friend WithEvents chkDesc As System.Windows.Forms.CheckBox
  Friend WithEvents chkDesc2 As System.Windows.Forms.CheckBox
  Friend WithEvents chkDesc3 As System.Windows.Forms.CheckBox
End Class
