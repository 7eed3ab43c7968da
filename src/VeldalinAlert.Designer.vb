<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VeldalinAlert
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
        Me.gbVeldalinAlert = New Infragistics.Win.Misc.UltraGroupBox
        Me.lblDescrizione = New Infragistics.Win.Misc.UltraLabel
        CType(Me.gbVeldalinAlert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbVeldalinAlert.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbVeldalinAlert
        '
        Appearance1.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Appearance1.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Centered
        Me.gbVeldalinAlert.ContentAreaAppearance = Appearance1
        Me.gbVeldalinAlert.Controls.Add(Me.lblDescrizione)
        Me.gbVeldalinAlert.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbVeldalinAlert.Location = New System.Drawing.Point(0, 0)
        Me.gbVeldalinAlert.Name = "gbVeldalinAlert"
        Me.gbVeldalinAlert.Size = New System.Drawing.Size(207, 33)
        Me.gbVeldalinAlert.TabIndex = 1
        '
        'lblDescrizione
        '
        Me.lblDescrizione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Appearance2.StyleResourceName = "Status_Normale"
        Me.lblDescrizione.Appearance = Appearance2
        Me.lblDescrizione.Location = New System.Drawing.Point(6, 7)
        Me.lblDescrizione.Name = "lblDescrizione"
        Me.lblDescrizione.Size = New System.Drawing.Size(195, 20)
        Me.lblDescrizione.TabIndex = 0
        Me.lblDescrizione.Text = "..."
        '
        'VeldalinAlert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbVeldalinAlert)
        Me.Name = "VeldalinAlert"
        Me.Size = New System.Drawing.Size(207, 33)
        CType(Me.gbVeldalinAlert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbVeldalinAlert.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbVeldalinAlert As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lblDescrizione As Infragistics.Win.Misc.UltraLabel

End Class
