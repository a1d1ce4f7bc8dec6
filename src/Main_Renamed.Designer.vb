Partial Class Main_Renamed
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Main_Renamed))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Preview_Sec = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.BClearTemp = New System.Windows.Forms.Button
        Me.Frame_Force = New System.Windows.Forms.GroupBox
        Me.RPreviewC = New System.Windows.Forms.RadioButton
        Me.RCopy = New System.Windows.Forms.RadioButton
        Me.Chk_Force = New System.Windows.Forms.CheckBox
        Me.Open_TempDir = New System.Windows.Forms.Button
        Me.Cmd_Go = New System.Windows.Forms.Button
        Me.Chk_Resolution = New System.Windows.Forms.CheckBox
        Me.Frame_Resolution = New System.Windows.Forms.GroupBox
        Me.Txt_Vertical = New System.Windows.Forms.TextBox
        Me.Txt_Horizontal = New System.Windows.Forms.TextBox
        Me.Lbl_Vertical = New System.Windows.Forms.Label
        Me.Lbl_Horizontal = New System.Windows.Forms.Label
        Me.Txt_Info = New System.Windows.Forms.Label
        Me.List = New System.Windows.Forms.ListView
        Me.Filename = New System.Windows.Forms.ColumnHeader
        Me.Completed = New System.Windows.Forms.ColumnHeader
        Me.Copied = New System.Windows.Forms.ColumnHeader
        Me.Sizes = New System.Windows.Forms.ColumnHeader
        Me.TempFile = New System.Windows.Forms.ColumnHeader
        Me.Txt_Info2 = New System.Windows.Forms.Label
        Me.Frame_Force.SuspendLayout()
        Me.Frame_Resolution.SuspendLayout()
        Me.SuspendLayout()
        '
        'Preview_Sec
        '
        Me.Preview_Sec.AcceptsReturn = True
        Me.Preview_Sec.AutoSize = False
        Me.Preview_Sec.BackColor = System.Drawing.SystemColors.Window
        Me.Preview_Sec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Preview_Sec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Preview_Sec.Location = New System.Drawing.Point(288, 352)
        Me.Preview_Sec.MaxLength = 0
        Me.Preview_Sec.Name = "Preview_Sec"
        Me.Preview_Sec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Preview_Sec.Size = New System.Drawing.Size(48, 19)
        Me.Preview_Sec.TabIndex = 8
        Me.Preview_Sec.Text = "20"
        Me.ToolTip1.SetToolTip(Me.Preview_Sec, "Durrée du preview")
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(200, 352)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(88, 24)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Nbr of Frames : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label1, "Time of preview")
        '
        'BClearTemp
        '
        Me.BClearTemp.BackColor = System.Drawing.Color.MistyRose
        Me.BClearTemp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BClearTemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BClearTemp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BClearTemp.Image = CType(resources.GetObject("BClearTemp.Image"), System.Drawing.Image)
        Me.BClearTemp.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BClearTemp.Location = New System.Drawing.Point(288, 376)
        Me.BClearTemp.Name = "BClearTemp"
        Me.BClearTemp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BClearTemp.Size = New System.Drawing.Size(136, 56)
        Me.BClearTemp.TabIndex = 13
        Me.BClearTemp.Text = "CLEAR Previews, logs"
        Me.BClearTemp.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.BClearTemp, "Not Yet...")
        '
        'Frame_Force
        '
        Me.Frame_Force.BackColor = System.Drawing.SystemColors.Control
        Me.Frame_Force.Controls.Add(Me.RPreviewC)
        Me.Frame_Force.Controls.Add(Me.RCopy)
        Me.Frame_Force.Enabled = False
        Me.Frame_Force.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame_Force.Location = New System.Drawing.Point(432, 352)
        Me.Frame_Force.Name = "Frame_Force"
        Me.Frame_Force.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame_Force.Size = New System.Drawing.Size(128, 80)
        Me.Frame_Force.TabIndex = 15
        Me.Frame_Force.TabStop = False
        Me.Frame_Force.Text = "   Force procedure"
        Me.ToolTip1.SetToolTip(Me.Frame_Force, "Not Yet...")
        '
        'RPreviewC
        '
        Me.RPreviewC.Enabled = False
        Me.RPreviewC.Location = New System.Drawing.Point(16, 48)
        Me.RPreviewC.Name = "RPreviewC"
        Me.RPreviewC.TabIndex = 1
        Me.RPreviewC.Text = "AviPreviewC"
        '
        'RCopy
        '
        Me.RCopy.Checked = True
        Me.RCopy.Enabled = False
        Me.RCopy.Location = New System.Drawing.Point(16, 24)
        Me.RCopy.Name = "RCopy"
        Me.RCopy.TabIndex = 0
        Me.RCopy.TabStop = True
        Me.RCopy.Text = "Copy file"
        '
        'Chk_Force
        '
        Me.Chk_Force.BackColor = System.Drawing.SystemColors.Control
        Me.Chk_Force.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chk_Force.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Chk_Force.Location = New System.Drawing.Point(432, 352)
        Me.Chk_Force.Name = "Chk_Force"
        Me.Chk_Force.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Chk_Force.Size = New System.Drawing.Size(17, 17)
        Me.Chk_Force.TabIndex = 17
        Me.Chk_Force.Text = "Check1"
        Me.ToolTip1.SetToolTip(Me.Chk_Force, "Not Yet...")
        '
        'Open_TempDir
        '
        Me.Open_TempDir.BackColor = System.Drawing.Color.MintCream
        Me.Open_TempDir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Open_TempDir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Open_TempDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Open_TempDir.Image = CType(resources.GetObject("Open_TempDir.Image"), System.Drawing.Image)
        Me.Open_TempDir.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Open_TempDir.Location = New System.Drawing.Point(152, 376)
        Me.Open_TempDir.Name = "Open_TempDir"
        Me.Open_TempDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Open_TempDir.Size = New System.Drawing.Size(129, 56)
        Me.Open_TempDir.TabIndex = 11
        Me.Open_TempDir.Text = "Open Temp Directory"
        Me.Open_TempDir.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Cmd_Go
        '
        Me.Cmd_Go.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Cmd_Go.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cmd_Go.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_Go.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Go.Location = New System.Drawing.Point(576, 352)
        Me.Cmd_Go.Name = "Cmd_Go"
        Me.Cmd_Go.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cmd_Go.Size = New System.Drawing.Size(113, 80)
        Me.Cmd_Go.TabIndex = 7
        Me.Cmd_Go.Text = "Go Preview"
        '
        'Chk_Resolution
        '
        Me.Chk_Resolution.BackColor = System.Drawing.SystemColors.Control
        Me.Chk_Resolution.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chk_Resolution.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Chk_Resolution.Location = New System.Drawing.Point(8, 352)
        Me.Chk_Resolution.Name = "Chk_Resolution"
        Me.Chk_Resolution.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Chk_Resolution.Size = New System.Drawing.Size(17, 17)
        Me.Chk_Resolution.TabIndex = 6
        Me.Chk_Resolution.Text = "Check1"
        '
        'Frame_Resolution
        '
        Me.Frame_Resolution.BackColor = System.Drawing.SystemColors.Control
        Me.Frame_Resolution.Controls.Add(Me.Txt_Vertical)
        Me.Frame_Resolution.Controls.Add(Me.Txt_Horizontal)
        Me.Frame_Resolution.Controls.Add(Me.Lbl_Vertical)
        Me.Frame_Resolution.Controls.Add(Me.Lbl_Horizontal)
        Me.Frame_Resolution.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame_Resolution.Location = New System.Drawing.Point(8, 352)
        Me.Frame_Resolution.Name = "Frame_Resolution"
        Me.Frame_Resolution.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame_Resolution.Size = New System.Drawing.Size(128, 80)
        Me.Frame_Resolution.TabIndex = 1
        Me.Frame_Resolution.TabStop = False
        Me.Frame_Resolution.Text = "   Specify Resolution"
        '
        'Txt_Vertical
        '
        Me.Txt_Vertical.AcceptsReturn = True
        Me.Txt_Vertical.AutoSize = False
        Me.Txt_Vertical.BackColor = System.Drawing.SystemColors.Window
        Me.Txt_Vertical.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt_Vertical.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txt_Vertical.Location = New System.Drawing.Point(72, 56)
        Me.Txt_Vertical.MaxLength = 0
        Me.Txt_Vertical.Name = "Txt_Vertical"
        Me.Txt_Vertical.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt_Vertical.Size = New System.Drawing.Size(41, 19)
        Me.Txt_Vertical.TabIndex = 3
        Me.Txt_Vertical.Text = ""
        '
        'Txt_Horizontal
        '
        Me.Txt_Horizontal.AcceptsReturn = True
        Me.Txt_Horizontal.AutoSize = False
        Me.Txt_Horizontal.BackColor = System.Drawing.SystemColors.Window
        Me.Txt_Horizontal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt_Horizontal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txt_Horizontal.Location = New System.Drawing.Point(72, 24)
        Me.Txt_Horizontal.MaxLength = 0
        Me.Txt_Horizontal.Name = "Txt_Horizontal"
        Me.Txt_Horizontal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt_Horizontal.Size = New System.Drawing.Size(41, 19)
        Me.Txt_Horizontal.TabIndex = 2
        Me.Txt_Horizontal.Text = ""
        '
        'Lbl_Vertical
        '
        Me.Lbl_Vertical.BackColor = System.Drawing.SystemColors.Control
        Me.Lbl_Vertical.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lbl_Vertical.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Lbl_Vertical.Location = New System.Drawing.Point(24, 56)
        Me.Lbl_Vertical.Name = "Lbl_Vertical"
        Me.Lbl_Vertical.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Lbl_Vertical.Size = New System.Drawing.Size(49, 17)
        Me.Lbl_Vertical.TabIndex = 5
        Me.Lbl_Vertical.Text = "Vertical : "
        Me.Lbl_Vertical.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Lbl_Horizontal
        '
        Me.Lbl_Horizontal.BackColor = System.Drawing.SystemColors.Control
        Me.Lbl_Horizontal.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lbl_Horizontal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Lbl_Horizontal.Location = New System.Drawing.Point(8, 24)
        Me.Lbl_Horizontal.Name = "Lbl_Horizontal"
        Me.Lbl_Horizontal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Lbl_Horizontal.Size = New System.Drawing.Size(65, 17)
        Me.Lbl_Horizontal.TabIndex = 4
        Me.Lbl_Horizontal.Text = "Horizontal : "
        Me.Lbl_Horizontal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Txt_Info
        '
        Me.Txt_Info.BackColor = System.Drawing.SystemColors.Control
        Me.Txt_Info.Cursor = System.Windows.Forms.Cursors.Default
        Me.Txt_Info.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Txt_Info.Location = New System.Drawing.Point(16, 448)
        Me.Txt_Info.Name = "Txt_Info"
        Me.Txt_Info.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt_Info.Size = New System.Drawing.Size(344, 32)
        Me.Txt_Info.TabIndex = 10
        '
        'List
        '
        Me.List.AccessibleName = "List"
        Me.List.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.List.Alignment = System.Windows.Forms.ListViewAlignment.Default
        Me.List.AutoArrange = False
        Me.List.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Filename, Me.Completed, Me.Copied, Me.Sizes, Me.TempFile})
        Me.List.Dock = System.Windows.Forms.DockStyle.Top
        Me.List.FullRowSelect = True
        Me.List.GridLines = True
        Me.List.LabelEdit = True
        Me.List.Location = New System.Drawing.Point(0, 0)
        Me.List.MultiSelect = False
        Me.List.Name = "List"
        Me.List.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.List.Size = New System.Drawing.Size(698, 344)
        Me.List.TabIndex = 12
        Me.List.View = System.Windows.Forms.View.Details
        '
        'Filename
        '
        Me.Filename.Text = "Filename"
        Me.Filename.Width = 451
        '
        'Completed
        '
        Me.Completed.Text = "Completed"
        Me.Completed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Completed.Width = 62
        '
        'Copied
        '
        Me.Copied.Text = "Copied"
        Me.Copied.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Copied.Width = 35
        '
        'Sizes
        '
        Me.Sizes.Text = "Size"
        Me.Sizes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Sizes.Width = 63
        '
        'TempFile
        '
        Me.TempFile.Text = "TempFile"
        Me.TempFile.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TempFile.Width = 65
        '
        'Txt_Info2
        '
        Me.Txt_Info2.BackColor = System.Drawing.SystemColors.Control
        Me.Txt_Info2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Txt_Info2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Txt_Info2.Location = New System.Drawing.Point(568, 448)
        Me.Txt_Info2.Name = "Txt_Info2"
        Me.Txt_Info2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt_Info2.Size = New System.Drawing.Size(120, 32)
        Me.Txt_Info2.TabIndex = 14
        '
        'Main_Renamed
        '
        Me.AccessibleName = "Fmain"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(698, 479)
        Me.Controls.Add(Me.Chk_Force)
        Me.Controls.Add(Me.Frame_Force)
        Me.Controls.Add(Me.Txt_Info2)
        Me.Controls.Add(Me.BClearTemp)
        Me.Controls.Add(Me.List)
        Me.Controls.Add(Me.Open_TempDir)
        Me.Controls.Add(Me.Preview_Sec)
        Me.Controls.Add(Me.Cmd_Go)
        Me.Controls.Add(Me.Chk_Resolution)
        Me.Controls.Add(Me.Frame_Resolution)
        Me.Controls.Add(Me.Txt_Info)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Main_Renamed"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Text = "eDonkeyPreview  1.0.5a"
        Me.Frame_Force.ResumeLayout(False)
        Me.Frame_Resolution.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Chk_Force As System.Windows.Forms.CheckBox
    Friend WithEvents Filename As System.Windows.Forms.ColumnHeader
    Public WithEvents Frame_Force As System.Windows.Forms.GroupBox
    Friend WithEvents RPreviewC As System.Windows.Forms.RadioButton
    Friend WithEvents RCopy As System.Windows.Forms.RadioButton
    Public WithEvents Open_TempDir As System.Windows.Forms.Button
    Public WithEvents Txt_Info2 As System.Windows.Forms.Label
    Public WithEvents Preview_Sec As System.Windows.Forms.TextBox
    Public WithEvents Cmd_Go As System.Windows.Forms.Button
    Public WithEvents Chk_Resolution As System.Windows.Forms.CheckBox
    Public WithEvents BClearTemp As System.Windows.Forms.Button
    Public WithEvents Txt_Vertical As System.Windows.Forms.TextBox
    Friend WithEvents Sizes As System.Windows.Forms.ColumnHeader
    Public WithEvents Txt_Horizontal As System.Windows.Forms.TextBox
    Public WithEvents Lbl_Vertical As System.Windows.Forms.Label
    Public WithEvents Lbl_Horizontal As System.Windows.Forms.Label
    Public WithEvents Frame_Resolution As System.Windows.Forms.GroupBox
    Friend WithEvents TempFile As System.Windows.Forms.ColumnHeader
    Public WithEvents Txt_Info As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents List As System.Windows.Forms.ListView
    Friend WithEvents Copied As System.Windows.Forms.ColumnHeader
    Friend WithEvents Completed As System.Windows.Forms.ColumnHeader
End Class
