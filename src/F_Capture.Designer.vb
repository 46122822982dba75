<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Capture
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_Capture))
        Me.btnAdd = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.txtTaskDescription = New System.Windows.Forms.TextBox()
        Me.llAdvancedOptions = New System.Windows.Forms.LinkLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cboMapPart = New Syncfusion.Windows.Forms.Tools.ComboBoxAdv()
        Me.ImageListMapPartExplorer = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboMapPart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2016
        Me.btnAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.btnAdd.BeforeTouchSize = New System.Drawing.Size(112, 32)
        Me.btnAdd.Enabled = False
        Me.btnAdd.ForeColor = System.Drawing.Color.White
        Me.btnAdd.IsBackStageButton = False
        Me.btnAdd.Location = New System.Drawing.Point(440, 78)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(112, 32)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "Queue"
        Me.ToolTip1.SetToolTip(Me.btnAdd, "Send this Task to the Queue to be processed when MindManager is next opened.")
        Me.btnAdd.UseVisualStyle = True
        '
        'txtTaskDescription
        '
        Me.txtTaskDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTaskDescription.Location = New System.Drawing.Point(4, 38)
        Me.txtTaskDescription.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtTaskDescription.Name = "txtTaskDescription"
        Me.txtTaskDescription.Size = New System.Drawing.Size(546, 26)
        Me.txtTaskDescription.TabIndex = 1
        Me.txtTaskDescription.Text = "Enter Task Text"
        Me.ToolTip1.SetToolTip(Me.txtTaskDescription, "Enter the Task Text that will be used as the Tpic Text in the Target Map.")
        '
        'llAdvancedOptions
        '
        Me.llAdvancedOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.llAdvancedOptions.AutoSize = True
        Me.llAdvancedOptions.Location = New System.Drawing.Point(4, 124)
        Me.llAdvancedOptions.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llAdvancedOptions.Name = "llAdvancedOptions"
        Me.llAdvancedOptions.Size = New System.Drawing.Size(161, 20)
        Me.llAdvancedOptions.TabIndex = 5
        Me.llAdvancedOptions.TabStop = True
        Me.llAdvancedOptions.Text = "Advanced Options >>"
        Me.ToolTip1.SetToolTip(Me.llAdvancedOptions, "Access advanced settings such as Priority, Progress, Resources etc.")
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(526, 5)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "Close Task-Q capture window")
        '
        'cboMapPart
        '
        Me.cboMapPart.BackColor = System.Drawing.Color.White
        Me.cboMapPart.BeforeTouchSize = New System.Drawing.Size(424, 28)
        Me.cboMapPart.Border3DStyle = System.Windows.Forms.Border3DStyle.Adjust
        Me.cboMapPart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMapPart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMapPart.Location = New System.Drawing.Point(4, 78)
        Me.cboMapPart.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cboMapPart.MaxDropDownItems = 20
        Me.cboMapPart.Name = "cboMapPart"
        Me.cboMapPart.Size = New System.Drawing.Size(424, 28)
        Me.cboMapPart.Sorted = True
        Me.cboMapPart.Style = Syncfusion.Windows.Forms.VisualStyle.Office2016
        Me.cboMapPart.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.cboMapPart, "Select the Task Map Part to use for this Task.")
        '
        'ImageListMapPartExplorer
        '
        Me.ImageListMapPartExplorer.ImageStream = CType(resources.GetObject("ImageListMapPartExplorer.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMapPartExplorer.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListMapPartExplorer.Images.SetKeyName(0, "folder.ico")
        Me.ImageListMapPartExplorer.Images.SetKeyName(1, "elements_branch.ico")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.btnAdd)
        Me.Panel1.Controls.Add(Me.cboMapPart)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.llAdvancedOptions)
        Me.Panel1.Controls.Add(Me.txtTaskDescription)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(558, 159)
        Me.Panel1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(556, 34)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Task-Q - ver 1.2"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'F_Capture
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(558, 159)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_Capture"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Task-Q"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboMapPart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAdd As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents txtTaskDescription As System.Windows.Forms.TextBox
    Friend WithEvents llAdvancedOptions As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cboMapPart As Syncfusion.Windows.Forms.Tools.ComboBoxAdv
    Friend WithEvents ImageListMapPartExplorer As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
