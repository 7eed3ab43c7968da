<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPulsantiera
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

    'NOTA: la procedura che segue è richiesta da Progettazione componenti
    'Può essere modificata in Progettazione componenti.
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.btnChiudi = New Infragistics.Win.Misc.UltraButton
        Me.btnSalva = New Infragistics.Win.Misc.UltraButton
        Me.gbPulsanti = New Infragistics.Win.Misc.UltraGroupBox
        Me.pbProgress = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.lblDescrizione = New Infragistics.Win.Misc.UltraLabel
        Me.UltraToolTipManager1 = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        CType(Me.gbPulsanti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPulsanti.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnChiudi
        '
        Me.btnChiudi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChiudi.Location = New System.Drawing.Point(242, 5)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.Size = New System.Drawing.Size(82, 22)
        Me.btnChiudi.StyleSetName = "PulsantieraStyle"
        Me.btnChiudi.TabIndex = 1
        Me.btnChiudi.Text = "Chiudi"
        '
        'btnSalva
        '
        Me.btnSalva.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.StyleResourceName = "PulsantieraStyle"
        Me.btnSalva.Appearance = Appearance1
        Me.btnSalva.Location = New System.Drawing.Point(152, 5)
        Me.btnSalva.Name = "btnSalva"
        Me.btnSalva.Size = New System.Drawing.Size(82, 22)
        Me.btnSalva.StyleSetName = "PulsantieraStyle"
        Me.btnSalva.TabIndex = 0
        Me.btnSalva.Text = "Salva"
        '
        'gbPulsanti
        '
        Me.gbPulsanti.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Appearance3.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.OnBorders
        Me.gbPulsanti.ContentAreaAppearance = Appearance3
        Me.gbPulsanti.Controls.Add(Me.pbProgress)
        Me.gbPulsanti.Controls.Add(Me.btnChiudi)
        Me.gbPulsanti.Controls.Add(Me.btnSalva)
        Me.gbPulsanti.Controls.Add(Me.lblDescrizione)
        Me.gbPulsanti.Location = New System.Drawing.Point(0, 6)
        Me.gbPulsanti.Name = "gbPulsanti"
        Me.gbPulsanti.Size = New System.Drawing.Size(332, 33)
        Me.gbPulsanti.TabIndex = 0
        Me.gbPulsanti.UseAppStyling = False
        Me.gbPulsanti.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.PaletteDeflate
        '
        'pbProgress
        '
        Me.pbProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbProgress.Location = New System.Drawing.Point(84, 5)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(62, 22)
        Me.pbProgress.TabIndex = 3
        Me.pbProgress.Text = "[Formatted]"
        Me.pbProgress.Visible = False
        '
        'lblDescrizione
        '
        Me.lblDescrizione.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblDescrizione.Appearance = Appearance2
        Me.lblDescrizione.Location = New System.Drawing.Point(6, 5)
        Me.lblDescrizione.Name = "lblDescrizione"
        Me.lblDescrizione.Size = New System.Drawing.Size(72, 22)
        Me.lblDescrizione.StyleSetName = "Status_Normale"
        Me.lblDescrizione.TabIndex = 2
        Me.lblDescrizione.Text = "Descrizione"
        Me.lblDescrizione.Visible = False
        Me.lblDescrizione.WrapText = False
        '
        'UltraToolTipManager1
        '
        Me.UltraToolTipManager1.ContainingControl = Me
        '
        'ucPulsantiera
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.gbPulsanti)
        Me.MaximumSize = New System.Drawing.Size(2048, 46)
        Me.MinimumSize = New System.Drawing.Size(189, 46)
        Me.Name = "ucPulsantiera"
        Me.Size = New System.Drawing.Size(339, 46)
        CType(Me.gbPulsanti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPulsanti.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnChiudi As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnSalva As Infragistics.Win.Misc.UltraButton
    Friend WithEvents gbPulsanti As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lblDescrizione As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pbProgress As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents UltraToolTipManager1 As Infragistics.Win.UltraWinToolTip.UltraToolTipManager

End Class
