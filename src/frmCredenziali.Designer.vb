<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCredenziali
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
        Me.lblCodLicenza = New System.Windows.Forms.Label()
        Me.txtCodLicenza = New System.Windows.Forms.TextBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.txtPwdLicenza = New System.Windows.Forms.TextBox()
        Me.lblPwdLicenza = New System.Windows.Forms.Label()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlRow1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlRow2 = New System.Windows.Forms.Panel()
        Me.lblTitolo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bntAnnulla = New System.Windows.Forms.Button()
        Me.tlpMain.SuspendLayout()
        Me.pnlRow1.SuspendLayout()
        Me.pnlRow2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCodLicenza
        '
        Me.lblCodLicenza.AutoSize = True
        Me.lblCodLicenza.Location = New System.Drawing.Point(81, 56)
        Me.lblCodLicenza.Name = "lblCodLicenza"
        Me.lblCodLicenza.Size = New System.Drawing.Size(54, 14)
        Me.lblCodLicenza.TabIndex = 0
        Me.lblCodLicenza.Text = "Licenza"
        '
        'txtCodLicenza
        '
        Me.txtCodLicenza.BackColor = System.Drawing.Color.LightYellow
        Me.txtCodLicenza.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCodLicenza.Location = New System.Drawing.Point(141, 53)
        Me.txtCodLicenza.MaxLength = 50
        Me.txtCodLicenza.Name = "txtCodLicenza"
        Me.txtCodLicenza.Size = New System.Drawing.Size(244, 22)
        Me.txtCodLicenza.TabIndex = 2
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(141, 140)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(87, 23)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "Prosegui"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'txtPwdLicenza
        '
        Me.txtPwdLicenza.BackColor = System.Drawing.Color.LightYellow
        Me.txtPwdLicenza.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPwdLicenza.Location = New System.Drawing.Point(141, 79)
        Me.txtPwdLicenza.MaxLength = 50
        Me.txtPwdLicenza.Name = "txtPwdLicenza"
        Me.txtPwdLicenza.Size = New System.Drawing.Size(244, 22)
        Me.txtPwdLicenza.TabIndex = 3
        '
        'lblPwdLicenza
        '
        Me.lblPwdLicenza.AutoSize = True
        Me.lblPwdLicenza.Location = New System.Drawing.Point(12, 82)
        Me.lblPwdLicenza.Name = "lblPwdLicenza"
        Me.lblPwdLicenza.Size = New System.Drawing.Size(123, 14)
        Me.lblPwdLicenza.TabIndex = 3
        Me.lblPwdLicenza.Text = "Codice attivazione"
        '
        'tlpMain
        '
        Me.tlpMain.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Controls.Add(Me.pnlRow1, 0, 0)
        Me.tlpMain.Controls.Add(Me.pnlRow2, 0, 1)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 2
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.tlpMain.Size = New System.Drawing.Size(490, 273)
        Me.tlpMain.TabIndex = 6
        '
        'pnlRow1
        '
        Me.pnlRow1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.pnlRow1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlRow1.Controls.Add(Me.Label2)
        Me.pnlRow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRow1.Location = New System.Drawing.Point(0, 0)
        Me.pnlRow1.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlRow1.Name = "pnlRow1"
        Me.pnlRow1.Size = New System.Drawing.Size(490, 54)
        Me.pnlRow1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(45, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(411, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Inserimento chiave di attivazione DRAVOVIA"
        '
        'pnlRow2
        '
        Me.pnlRow2.BackColor = System.Drawing.SystemColors.Control
        Me.pnlRow2.Controls.Add(Me.lblTitolo)
        Me.pnlRow2.Controls.Add(Me.Label1)
        Me.pnlRow2.Controls.Add(Me.bntAnnulla)
        Me.pnlRow2.Controls.Add(Me.lblCodLicenza)
        Me.pnlRow2.Controls.Add(Me.txtCodLicenza)
        Me.pnlRow2.Controls.Add(Me.btnOk)
        Me.pnlRow2.Controls.Add(Me.lblPwdLicenza)
        Me.pnlRow2.Controls.Add(Me.txtPwdLicenza)
        Me.pnlRow2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRow2.Location = New System.Drawing.Point(0, 54)
        Me.pnlRow2.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlRow2.Name = "pnlRow2"
        Me.pnlRow2.Size = New System.Drawing.Size(490, 219)
        Me.pnlRow2.TabIndex = 0
        '
        'lblTitolo
        '
        Me.lblTitolo.Location = New System.Drawing.Point(4, 4)
        Me.lblTitolo.Margin = New System.Windows.Forms.Padding(3)
        Me.lblTitolo.Name = "lblTitolo"
        Me.lblTitolo.Size = New System.Drawing.Size(478, 43)
        Me.lblTitolo.TabIndex = 1
        Me.lblTitolo.Text = "Inserire la licenza ed il codice di attivazione che ti sono stati inviati tramite " & _
            "e-mail"
        Me.lblTitolo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 201)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(400, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "* Assicurarsi che il computer sia correttamente connesso ad internet"
        '
        'bntAnnulla
        '
        Me.bntAnnulla.Location = New System.Drawing.Point(282, 140)
        Me.bntAnnulla.Name = "bntAnnulla"
        Me.bntAnnulla.Size = New System.Drawing.Size(87, 23)
        Me.bntAnnulla.TabIndex = 5
        Me.bntAnnulla.Text = "Annulla"
        Me.bntAnnulla.UseVisualStyleBackColor = True
        '
        'frmCredenziali
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 273)
        Me.Controls.Add(Me.tlpMain)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCredenziali"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GalmeTor - Attivazione setup DRAVOVIA"
        Me.tlpMain.ResumeLayout(False)
        Me.pnlRow1.ResumeLayout(False)
        Me.pnlRow1.PerformLayout()
        Me.pnlRow2.ResumeLayout(False)
        Me.pnlRow2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCodLicenza As System.Windows.Forms.Label
    Friend WithEvents txtCodLicenza As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtPwdLicenza As System.Windows.Forms.TextBox
    Friend WithEvents lblPwdLicenza As System.Windows.Forms.Label
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlRow1 As System.Windows.Forms.Panel
    Friend WithEvents pnlRow2 As System.Windows.Forms.Panel
    Friend WithEvents lblTitolo As System.Windows.Forms.Label
    Friend WithEvents bntAnnulla As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
