<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucBriciole
    Inherits System.Windows.Forms.UserControl

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.gbBriciole = New Infragistics.Win.Misc.UltraGroupBox
        Me.ucHome = New SyveRen.ucBricioleItem
        CType(Me.gbBriciole, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBriciole.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbBriciole
        '
        Me.gbBriciole.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Appearance1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.gbBriciole.Appearance = Appearance1
        Appearance2.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.gbBriciole.ContentAreaAppearance = Appearance2
        Me.gbBriciole.Controls.Add(Me.ucHome)
        Me.gbBriciole.Location = New System.Drawing.Point(0, 7)
        Me.gbBriciole.Margin = New System.Windows.Forms.Padding(0, 6, 6, 6)
        Me.gbBriciole.Name = "gbBriciole"
        Me.gbBriciole.Size = New System.Drawing.Size(455, 35)
        Me.gbBriciole.TabIndex = 27
        Me.gbBriciole.UseAppStyling = False
        Me.gbBriciole.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003
        '
        'ucHome
        '
        Me.ucHome.BackColor = System.Drawing.Color.Transparent
        Me.ucHome.Text = ""
        Me.ucHome.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucHome.Image = Global.SyveRen.My.Resources.Resources.house
        Me.ucHome.Location = New System.Drawing.Point(11, 0)
        Me.ucHome.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.ucHome.MaximumSize = New System.Drawing.Size(2048, 35)
        Me.ucHome.MinimumSize = New System.Drawing.Size(16, 35)
        Me.ucHome.Name = "ucHome"
        Me.ucHome.Size = New System.Drawing.Size(19, 35)
        Me.ucHome.TabIndex = 0
        '
        'ucBriciole
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.gbBriciole)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximumSize = New System.Drawing.Size(2048, 47)
        Me.MinimumSize = New System.Drawing.Size(100, 47)
        Me.Name = "ucBriciole"
        Me.Size = New System.Drawing.Size(462, 47)
        CType(Me.gbBriciole, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBriciole.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbBriciole As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents ucHome As SyveRen.ucBricioleItem

End Class
