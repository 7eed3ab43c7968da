<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VeldalinWizardItem
    Inherits System.Windows.Forms.UserControl

    'UserControl1 esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.lblSinistra = New Infragistics.Win.Misc.UltraLabel
        Me.lblDestra = New Infragistics.Win.Misc.UltraLabel
        Me.lblImage = New Infragistics.Win.Misc.UltraLabel
        Me.lblText = New Infragistics.Win.Misc.UltraLabel
        Me.SuspendLayout()
        '
        'lblSinistra
        '
        Me.lblSinistra.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSinistra.Location = New System.Drawing.Point(0, 0)
        Me.lblSinistra.Name = "lblSinistra"
        Me.lblSinistra.Size = New System.Drawing.Size(9, 35)
        Me.lblSinistra.TabIndex = 2
        '
        'lblDestra
        '
        Me.lblDestra.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblDestra.Location = New System.Drawing.Point(213, 0)
        Me.lblDestra.Name = "lblDestra"
        Me.lblDestra.Size = New System.Drawing.Size(9, 35)
        Me.lblDestra.TabIndex = 4
        '
        'lblImage
        '
        Me.lblImage.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblImage.Location = New System.Drawing.Point(9, 0)
        Me.lblImage.Name = "lblImage"
        Me.lblImage.Size = New System.Drawing.Size(9, 35)
        Me.lblImage.TabIndex = 6
        '
        'lblText
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblText.Appearance = Appearance1
        Me.lblText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblText.Location = New System.Drawing.Point(18, 0)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(195, 35)
        Me.lblText.TabIndex = 7
        '
        'VeldalinWizardItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.lblImage)
        Me.Controls.Add(Me.lblDestra)
        Me.Controls.Add(Me.lblSinistra)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximumSize = New System.Drawing.Size(2048, 35)
        Me.MinimumSize = New System.Drawing.Size(23, 35)
        Me.Name = "VeldalinWizardItem"
        Me.Size = New System.Drawing.Size(222, 35)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSinistra As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblDestra As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblImage As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblText As Infragistics.Win.Misc.UltraLabel

End Class
