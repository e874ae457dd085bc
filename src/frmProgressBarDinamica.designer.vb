<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgressBarDinamica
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
        Me.lblMessaggio = New System.Windows.Forms.Label()
        Me.progressBarDinamico = New System.Windows.Forms.ProgressBar()
        Me.pictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMessaggio
        '
        Me.lblMessaggio.AutoEllipsis = True
        Me.lblMessaggio.AutoSize = True
        Me.lblMessaggio.Location = New System.Drawing.Point(55, 9)
        Me.lblMessaggio.Name = "lblMessaggio"
        Me.lblMessaggio.Size = New System.Drawing.Size(19, 14)
        Me.lblMessaggio.TabIndex = 0
        Me.lblMessaggio.Text = "..."
        Me.lblMessaggio.UseWaitCursor = True
        '
        'progressBarDinamico
        '
        Me.progressBarDinamico.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.progressBarDinamico.Location = New System.Drawing.Point(3, 41)
        Me.progressBarDinamico.MarqueeAnimationSpeed = 30
        Me.progressBarDinamico.Name = "progressBarDinamico"
        Me.progressBarDinamico.Size = New System.Drawing.Size(573, 9)
        Me.progressBarDinamico.Step = 1
        Me.progressBarDinamico.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.progressBarDinamico.TabIndex = 1
        Me.progressBarDinamico.UseWaitCursor = True
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = My.Resources.Resources.LogoMini_trasparent
        Me.pictureBox1.InitialImage = Nothing
        Me.pictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictureBox1.TabIndex = 2
        Me.pictureBox1.TabStop = False
        Me.pictureBox1.UseWaitCursor = True
        '
        'frmProgressBarDinamica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(579, 56)
        Me.ControlBox = False
        Me.Controls.Add(Me.pictureBox1)
        Me.Controls.Add(Me.progressBarDinamico)
        Me.Controls.Add(Me.lblMessaggio)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgressBarDinamica"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.UseWaitCursor = True
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents lblMessaggio As System.Windows.Forms.Label
    Friend WithEvents progressBarDinamico As System.Windows.Forms.ProgressBar
    Private WithEvents pictureBox1 As System.Windows.Forms.PictureBox
End Class
