<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VeldalinLabel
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
        Me.lblObbligatorio = New Infragistics.Win.Misc.UltraLabel
        Me.lblTesto = New Infragistics.Win.Misc.UltraLabel
        Me.SuspendLayout()
        '
        'lblObbligatorio
        '
        Me.lblObbligatorio.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.ImageBackground = Global.SyveRen.My.Resources.Resources.bullet_orange
        Appearance1.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched
        Me.lblObbligatorio.Appearance = Appearance1
        Me.lblObbligatorio.Location = New System.Drawing.Point(102, 0)
        Me.lblObbligatorio.Name = "lblObbligatorio"
        Me.lblObbligatorio.Size = New System.Drawing.Size(10, 10)
        Me.lblObbligatorio.TabIndex = 0
        Me.lblObbligatorio.Visible = False
        '
        'lblTesto
        '
        Me.lblTesto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Appearance2.TextHAlignAsString = "Right"
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblTesto.Appearance = Appearance2
        Me.lblTesto.Location = New System.Drawing.Point(0, 0)
        Me.lblTesto.Name = "lblTesto"
        Me.lblTesto.Size = New System.Drawing.Size(103, 22)
        Me.lblTesto.TabIndex = 1
        Me.lblTesto.Text = "VeldalinLabel:"
        '
        'VeldalinLabel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblObbligatorio)
        Me.Controls.Add(Me.lblTesto)
        Me.Name = "VeldalinLabel"
        Me.Size = New System.Drawing.Size(110, 22)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblObbligatorio As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTesto As Infragistics.Win.Misc.UltraLabel

End Class
