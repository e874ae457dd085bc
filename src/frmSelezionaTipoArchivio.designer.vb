<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelezionaTipoArchivio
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
        Me.tlPMain = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlRow2 = New System.Windows.Forms.Panel()
        Me.btnSQL = New System.Windows.Forms.Button()
        Me.btnAccess = New System.Windows.Forms.Button()
        Me.pnlRow1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tlPMain.SuspendLayout()
        Me.pnlRow2.SuspendLayout()
        Me.pnlRow1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlPMain
        '
        Me.tlPMain.ColumnCount = 1
        Me.tlPMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlPMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlPMain.Controls.Add(Me.pnlRow2, 0, 1)
        Me.tlPMain.Controls.Add(Me.pnlRow1, 0, 0)
        Me.tlPMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlPMain.Location = New System.Drawing.Point(0, 0)
        Me.tlPMain.Name = "tlPMain"
        Me.tlPMain.RowCount = 2
        Me.tlPMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 24.14698!))
        Me.tlPMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 75.85302!))
        Me.tlPMain.Size = New System.Drawing.Size(594, 308)
        Me.tlPMain.TabIndex = 0
        '
        'pnlRow2
        '
        Me.pnlRow2.BackColor = System.Drawing.SystemColors.Control
        Me.pnlRow2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlRow2.Controls.Add(Me.btnSQL)
        Me.pnlRow2.Controls.Add(Me.btnAccess)
        Me.pnlRow2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRow2.Location = New System.Drawing.Point(0, 74)
        Me.pnlRow2.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlRow2.Name = "pnlRow2"
        Me.pnlRow2.Size = New System.Drawing.Size(594, 234)
        Me.pnlRow2.TabIndex = 0
        '
        'btnSQL
        '
        Me.btnSQL.BackgroundImage = My.Resources.Resources.logoSqlServer
        Me.btnSQL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSQL.Location = New System.Drawing.Point(326, 44)
        Me.btnSQL.Name = "btnSQL"
        Me.btnSQL.Size = New System.Drawing.Size(165, 116)
        Me.btnSQL.TabIndex = 1
        Me.btnSQL.UseVisualStyleBackColor = True
        '
        'btnAccess
        '
        Me.btnAccess.BackgroundImage = My.Resources.Resources.logoAccess
        Me.btnAccess.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnAccess.Location = New System.Drawing.Point(88, 44)
        Me.btnAccess.Name = "btnAccess"
        Me.btnAccess.Size = New System.Drawing.Size(165, 116)
        Me.btnAccess.TabIndex = 0
        Me.btnAccess.UseVisualStyleBackColor = True
        '
        'pnlRow1
        '
        Me.pnlRow1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.pnlRow1.Controls.Add(Me.Label1)
        Me.pnlRow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRow1.Location = New System.Drawing.Point(0, 0)
        Me.pnlRow1.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlRow1.Name = "pnlRow1"
        Me.pnlRow1.Size = New System.Drawing.Size(594, 74)
        Me.pnlRow1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(577, 69)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Per la sua licenza è abilitata anche la versione degli archivi in " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "MS SQL " &
            "Server" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Per proseguire scegliere la t" &
            "ipologia di archivi da installare"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmSelezionaTipoArchivio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 308)
        Me.Controls.Add(Me.tlPMain)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(594, 308)
        Me.Name = "frmSelezionaTipoArchivio"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Seleziona archivio"
        Me.tlPMain.ResumeLayout(False)
        Me.pnlRow2.ResumeLayout(False)
        Me.pnlRow1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlPMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlRow2 As System.Windows.Forms.Panel
    Friend WithEvents pnlRow1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSQL As System.Windows.Forms.Button
    Friend WithEvents btnAccess As System.Windows.Forms.Button
End Class
