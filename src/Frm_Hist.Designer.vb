<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Hist
    Inherits System.Windows.Forms.Form

    'Form Overrides dispose to clean up the component list.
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
        Me.Pic_Hist = New System.Windows.Forms.PictureBox()
        CType(Me.Pic_Hist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Pic_Hist
        '
        Me.Pic_Hist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pic_Hist.Location = New System.Drawing.Point(0, 0)
        Me.Pic_Hist.Name = "Pic_Hist"
        Me.Pic_Hist.Size = New System.Drawing.Size(256, 192)
        Me.Pic_Hist.TabIndex = 0
        Me.Pic_Hist.TabStop = False
        '
        'Frm_Hist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(256, 192)
        Me.Controls.Add(Me.Pic_Hist)
        Me.Name = "Frm_Hist"
        Me.Text = "Histogram"
        CType(Me.Pic_Hist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pic_Hist As System.Windows.Forms.PictureBox
End Class
