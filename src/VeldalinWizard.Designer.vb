<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VeldalinWizard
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
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.gbBriciole = New Infragistics.Win.Misc.UltraGroupBox
        Me.VeldalinWizardItem1 = New SyveRen.VeldalinWizardItem
        Me.lblTitolo = New Infragistics.Win.Misc.UltraLabel
        CType(Me.gbBriciole, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBriciole.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbBriciole
        '
        Me.gbBriciole.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance57.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.gbBriciole.Appearance = Appearance57
        Appearance58.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance58.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance58.BorderColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.gbBriciole.ContentAreaAppearance = Appearance58
        Me.gbBriciole.Controls.Add(Me.VeldalinWizardItem1)
        Me.gbBriciole.Location = New System.Drawing.Point(0, 7)
        Me.gbBriciole.Margin = New System.Windows.Forms.Padding(0, 6, 6, 6)
        Me.gbBriciole.Name = "gbBriciole"
        Me.gbBriciole.Size = New System.Drawing.Size(108, 35)
        Me.gbBriciole.TabIndex = 27
        Me.gbBriciole.UseAppStyling = False
        Me.gbBriciole.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003
        '
        'VeldalinWizardItem1
        '
        Me.VeldalinWizardItem1.BackColor = System.Drawing.Color.Transparent
        Me.VeldalinWizardItem1.Dock = System.Windows.Forms.DockStyle.Left
        Me.VeldalinWizardItem1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VeldalinWizardItem1.Location = New System.Drawing.Point(3, 0)
        Me.VeldalinWizardItem1.MaximumSize = New System.Drawing.Size(2048, 35)
        Me.VeldalinWizardItem1.MinimumSize = New System.Drawing.Size(23, 35)
        Me.VeldalinWizardItem1.Name = "VeldalinWizardItem1"
        Me.VeldalinWizardItem1.Selezionato = False
        Me.VeldalinWizardItem1.Size = New System.Drawing.Size(35, 35)
        Me.VeldalinWizardItem1.TabIndex = 0
        '
        'lblTitolo
        '
        Me.lblTitolo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.FontData.BoldAsString = "True"
        Appearance1.TextVAlignAsString = "Bottom"
        Me.lblTitolo.Appearance = Appearance1
        Me.lblTitolo.Location = New System.Drawing.Point(0, 41)
        Me.lblTitolo.Name = "lblTitolo"
        Me.lblTitolo.Size = New System.Drawing.Size(108, 21)
        Me.lblTitolo.TabIndex = 28
        '
        'VeldalinWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.lblTitolo)
        Me.Controls.Add(Me.gbBriciole)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximumSize = New System.Drawing.Size(2048, 62)
        Me.MinimumSize = New System.Drawing.Size(80, 62)
        Me.Name = "VeldalinWizard"
        Me.Size = New System.Drawing.Size(115, 62)
        CType(Me.gbBriciole, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBriciole.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbBriciole As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lblTitolo As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents VeldalinWizardItem1 As SyveRen.VeldalinWizardItem

End Class
