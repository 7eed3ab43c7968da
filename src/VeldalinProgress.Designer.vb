<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VeldalinProgress
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not IsNothing(Me.Parent) Then
            Me.Parent.Controls.Remove(Me)
        End If
        If Not IsNothing(Me.ParentForm) Then
            Me.ParentForm.Controls.Remove(Me)
        End If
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
        Me.gbProgress = New Infragistics.Win.Misc.UltraGroupBox()
        Me.pbActivityIndicator = New Infragistics.Win.UltraActivityIndicator.UltraActivityIndicator()
        Me.pbProgress = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar()
        CType(Me.gbProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbProgress
        '
        Me.gbProgress.Controls.Add(Me.pbActivityIndicator)
        Me.gbProgress.Controls.Add(Me.pbProgress)
        Me.gbProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbProgress.Location = New System.Drawing.Point(0, 0)
        Me.gbProgress.Name = "gbProgress"
        Me.gbProgress.Size = New System.Drawing.Size(87, 46)
        Me.gbProgress.StyleSetName = "GroupBox_Progress"
        Me.gbProgress.TabIndex = 0
        Me.gbProgress.Text = "Attendere..."
        '
        'pbActivityIndicator
        '
        Me.pbActivityIndicator.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbActivityIndicator.AnimationSpeed = 20
        Me.pbActivityIndicator.CausesValidation = True
        Me.pbActivityIndicator.Location = New System.Drawing.Point(10, 22)
        Me.pbActivityIndicator.Name = "pbActivityIndicator"
        Me.pbActivityIndicator.Size = New System.Drawing.Size(66, 13)
        Me.pbActivityIndicator.TabIndex = 2
        Me.pbActivityIndicator.TabStop = True
        Me.pbActivityIndicator.ViewStyle = CType(2, Infragistics.Win.UltraActivityIndicator.ActivityIndicatorViewStyle)
        Me.pbActivityIndicator.Visible = False
        '
        'pbProgress
        '
        Me.pbProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbProgress.Location = New System.Drawing.Point(10, 17)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(66, 23)
        Me.pbProgress.StyleSetName = "GroupBox_Progress"
        Me.pbProgress.TabIndex = 3
        Me.pbProgress.Text = "[Formatted]"
        Me.pbProgress.Value = 50
        '
        'VeldalinProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbProgress)
        Me.MaximumSize = New System.Drawing.Size(2048, 2048)
        Me.MinimumSize = New System.Drawing.Size(87, 46)
        Me.Name = "VeldalinProgress"
        Me.Size = New System.Drawing.Size(87, 46)
        CType(Me.gbProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbProgress.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbProgress As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents pbProgress As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents pbActivityIndicator As Infragistics.Win.UltraActivityIndicator.UltraActivityIndicator

End Class
