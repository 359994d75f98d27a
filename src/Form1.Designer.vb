<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
    Me.pic = New System.Windows.Forms.PictureBox
    Me.lbl_Hint = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.txt_Entry = New System.Windows.Forms.TextBox
    Me.button = New System.Windows.Forms.PictureBox
    Me.img = New System.Windows.Forms.ImageList(Me.components)
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.lbl_Help = New System.Windows.Forms.Label
    CType(Me.pic, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.button, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'pic
    '
    Me.pic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.pic.Location = New System.Drawing.Point(19, 12)
    Me.pic.Name = "pic"
    Me.pic.Size = New System.Drawing.Size(160, 200)
    Me.pic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.pic.TabIndex = 0
    Me.pic.TabStop = False
    '
    'lbl_Hint
    '
    Me.lbl_Hint.Location = New System.Drawing.Point(19, 215)
    Me.lbl_Hint.Name = "lbl_Hint"
    Me.lbl_Hint.Size = New System.Drawing.Size(160, 13)
    Me.lbl_Hint.TabIndex = 1
    Me.lbl_Hint.Text = "???"
    Me.lbl_Hint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lbl_Hint.Visible = False
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(3, 279)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(0, 12)
    Me.Label1.TabIndex = 2
    '
    'txt_Entry
    '
    Me.txt_Entry.Location = New System.Drawing.Point(19, 231)
    Me.txt_Entry.Name = "txt_Entry"
    Me.txt_Entry.Size = New System.Drawing.Size(160, 20)
    Me.txt_Entry.TabIndex = 4
    '
    'button
    '
    Me.button.Location = New System.Drawing.Point(181, 233)
    Me.button.Name = "button"
    Me.button.Size = New System.Drawing.Size(16, 16)
    Me.button.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
    Me.button.TabIndex = 5
    Me.button.TabStop = False
    '
    'img
    '
    Me.img.ImageStream = CType(resources.GetObject("img.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.img.TransparentColor = System.Drawing.Color.Transparent
    Me.img.Images.SetKeyName(0, "greenbutton.png")
    Me.img.Images.SetKeyName(1, "redbutton.png")
    '
    'ToolTip1
    '
    Me.ToolTip1.IsBalloon = True
    Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
    '
    'lbl_Help
    '
    Me.lbl_Help.AutoSize = True
    Me.lbl_Help.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbl_Help.Location = New System.Drawing.Point(2, 234)
    Me.lbl_Help.Name = "lbl_Help"
    Me.lbl_Help.Size = New System.Drawing.Size(14, 13)
    Me.lbl_Help.TabIndex = 6
    Me.lbl_Help.Text = "?"
    '
    'Form1
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(202, 260)
    Me.Controls.Add(Me.lbl_Help)
    Me.Controls.Add(Me.button)
    Me.Controls.Add(Me.txt_Entry)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.lbl_Hint)
    Me.Controls.Add(Me.pic)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.Name = "Form1"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "WhoIsIt?"
    CType(Me.pic, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.button, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents pic As System.Windows.Forms.PictureBox
  Friend WithEvents lbl_Hint As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txt_Entry As System.Windows.Forms.TextBox
  Friend WithEvents button As System.Windows.Forms.PictureBox
  Friend WithEvents img As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lbl_Help As System.Windows.Forms.Label

End Class
