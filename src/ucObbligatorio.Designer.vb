<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucObbligatorio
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.lblPallino = New Infragistics.Win.Misc.UltraLabel
        Me.SuspendLayout()
        '
        'UltraLabel1
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel1.Appearance = Appearance1
        Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraLabel1.Location = New System.Drawing.Point(0, 0)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(245, 22)
        Me.UltraLabel1.TabIndex = 108
        Me.UltraLabel1.Text = "I campi contrassegnati da      sono obbligatori"
        '
        'lblPallino
        '
        Appearance2.ImageBackground = My.Resources.Resources.bullet_orange
        Appearance2.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
        Me.lblPallino.Appearance = Appearance2
        Me.lblPallino.Location = New System.Drawing.Point(131, 6)
        Me.lblPallino.Name = "lblPallino"
        Me.lblPallino.Size = New System.Drawing.Size(10, 10)
        Me.lblPallino.TabIndex = 119
        '
        'ucObbligatorio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblPallino)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Name = "ucObbligatorio"
        Me.Size = New System.Drawing.Size(245, 22)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblPallino As Infragistics.Win.Misc.UltraLabel

End Class
