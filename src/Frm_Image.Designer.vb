<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Image
    Inherits System.Windows.Forms.Form

    'Form ÍõOoüø¦úJúðüsµÄ¢éÌ      
    'R[ÖðsÁÄ­¾³¢Ñù
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Windows f¶CîñÜèÉKvÅ·Bèêðgpµ xÄÍ
    'à³ êèÜ¹ñB 
    'R[hGfBobÅÒ¯  CÂ  ³èÜ¹ñB 
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Pnl_Control = New System.Windows.Forms.TableLayoutPanel
        Me.Scr_Contrast = New System.Windows.Forms.HScrollBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Lbl_Brightness = New System.Windows.Forms.Label
        Me.Lbl_Contrast = New System.Windows.Forms.Label
        Me.Scr_Brightness = New System.Windows.Forms.HScrollBar
        Me.Pic_Image = New System.Windows.Forms.PictureBox
        Me.Pnl_Control.SuspendLayout()
        CType(Me.Pic_Image, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Pnl_Control
        '
        Me.Pnl_Control.AutoSize = True
        Me.Pnl_Control.ColumnCount = 3
        Me.Pnl_Control.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.Pnl_Control.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.Pnl_Control.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.Pnl_Control.Controls.Add(Me.Scr_Contrast, 2, 1)
        Me.Pnl_Control.Controls.Add(Me.Label1, 0, 0)
        Me.Pnl_Control.Controls.Add(Me.Label2, 0, 1)
        Me.Pnl_Control.Controls.Add(Me.Lbl_Brightness, 1, 0)
        Me.Pnl_Control.Controls.Add(Me.Lbl_Contrast, 1, 1)
        Me.Pnl_Control.Controls.Add(Me.Scr_Brightness, 2, 0)
        Me.Pnl_Control.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pnl_Control.Location = New System.Drawing.Point(0, 0)
        Me.Pnl_Control.Name = "Pnl_Control"
        Me.Pnl_Control.RowCount = 2
        Me.Pnl_Control.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.Pnl_Control.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.Pnl_Control.Size = New System.Drawing.Size(365, 40)
        Me.Pnl_Control.TabIndex = 1
        '
        'Scr_Contrast
        '
        Me.Scr_Contrast.Dock = System.Windows.Forms.DockStyle.Top
        Me.Scr_Contrast.Location = New System.Drawing.Point(114, 20)
        Me.Scr_Contrast.Minimum = -100
        Me.Scr_Contrast.Name = "Scr_Contrast"
        Me.Scr_Contrast.Size = New System.Drawing.Size(251, 16)
        Me.Scr_Contrast.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Brightness"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(3, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Contrast"
        '
        'Lbl_Brightness
        '
        Me.Lbl_Brightness.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_Brightness.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lbl_Brightness.Location = New System.Drawing.Point(73, 0)
        Me.Lbl_Brightness.Name = "Lbl_Brightness"
        Me.Lbl_Brightness.Size = New System.Drawing.Size(38, 16)
        Me.Lbl_Brightness.TabIndex = 2
        Me.Lbl_Brightness.Text = "0"
        Me.Lbl_Brightness.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_Contrast
        '
        Me.Lbl_Contrast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_Contrast.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lbl_Contrast.Location = New System.Drawing.Point(73, 20)
        Me.Lbl_Contrast.Name = "Lbl_Contrast"
        Me.Lbl_Contrast.Size = New System.Drawing.Size(38, 16)
        Me.Lbl_Contrast.TabIndex = 3
        Me.Lbl_Contrast.Text = "0"
        Me.Lbl_Contrast.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Scr_Brightness
        '
        Me.Scr_Brightness.Dock = System.Windows.Forms.DockStyle.Top
        Me.Scr_Brightness.Location = New System.Drawing.Point(114, 0)
        Me.Scr_Brightness.Minimum = -100
        Me.Scr_Brightness.Name = "Scr_Brightness"
        Me.Scr_Brightness.Size = New System.Drawing.Size(251, 16)
        Me.Scr_Brightness.TabIndex = 4
        '
        'Pic_Image
        '
        Me.Pic_Image.Location = New System.Drawing.Point(0, 40)
        Me.Pic_Image.Name = "Pic_Image"
        Me.Pic_Image.Size = New System.Drawing.Size(280, 240)
        Me.Pic_Image.TabIndex = 2
        Me.Pic_Image.TabStop = False
        '
        'Frm_Image
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(365, 291)
        Me.Controls.Add(Me.Pic_Image)
        Me.Controls.Add(Me.Pnl_Control)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(160, 64)
        Me.Name = "Frm_Image"
        Me.Text = "Image"
        Me.Pnl_Control.ResumeLayout(False)
        Me.Pnl_Control.PerformLayout()
        CType(Me.Pic_Image, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Pnl_Control As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Brightness As System.Windows.Forms.Label
    Friend WithEvents Lbl_Contrast As System.Windows.Forms.Label
    Friend WithEvents Scr_Brightness As System.Windows.Forms.HScrollBar
    Friend WithEvents Scr_Contrast As System.Windows.Forms.HScrollBar
    Friend WithEvents Pic_Image As System.Windows.Forms.PictureBox

End Class
