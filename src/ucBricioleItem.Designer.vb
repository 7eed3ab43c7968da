<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucBricioleItem
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.lblImage = New System.Windows.Forms.Label
        Me.lblText = New Infragistics.Win.Misc.UltraLabel
        Me.SuspendLayout()
        '
        'lblImage
        '
        Me.lblImage.BackColor = System.Drawing.Color.Transparent
        Me.lblImage.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblImage.Location = New System.Drawing.Point(0, 0)
        Me.lblImage.Name = "lblImage"
        Me.lblImage.Size = New System.Drawing.Size(16, 35)
        Me.lblImage.TabIndex = 0
        '
        'lblText
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblText.Appearance = Appearance1
        Me.lblText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblText.Location = New System.Drawing.Point(16, 0)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(206, 35)
        Me.lblText.TabIndex = 1
        Me.lblText.Text = "Prova"
        '
        'ucBricioleItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.lblImage)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximumSize = New System.Drawing.Size(2048, 35)
        Me.MinimumSize = New System.Drawing.Size(23, 35)
        Me.Name = "ucBricioleItem"
        Me.Size = New System.Drawing.Size(222, 35)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblImage As System.Windows.Forms.Label
    Friend WithEvents lblText As Infragistics.Win.Misc.UltraLabel

End Class
