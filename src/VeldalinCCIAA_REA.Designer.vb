<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VeldalinCCIAA_REA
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ValidationGroup1 As Infragistics.Win.Misc.ValidationGroup = New Infragistics.Win.Misc.ValidationGroup("ValidationCCIAA")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VeldalinCCIAA_REA))
        Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Codice non presente in elenco", Infragistics.Win.ToolTipImage.Default, "Codice CCIAA", Infragistics.Win.DefaultableBoolean.Default)
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.UltraCalcManager1 = New Infragistics.Win.UltraWinCalcManager.UltraCalcManager(Me.components)
        Me.ValidatorGenerico = New Infragistics.Win.Misc.UltraValidator(Me.components)
        Me.cboCCIAA = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.txtREA = New SyveRen.VeldalinTextBox
        Me.btnCCIAA = New Infragistics.Win.Misc.UltraButton
        Me.lblCCIAA = New SyveRen.VeldalinLabel
        Me.lblREA = New SyveRen.VeldalinLabel
        Me.UltraToolTipManager1 = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        CType(Me.UltraCalcManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ValidatorGenerico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCCIAA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtREA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraCalcManager1
        '
        Me.UltraCalcManager1.ContainingControl = Me
        '
        'ValidatorGenerico
        '
        Me.ValidatorGenerico.ErrorImagePadding = 3
        Me.ValidatorGenerico.ErrorImageSize = New System.Drawing.Size(16, 16)
        Me.ValidatorGenerico.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
        Me.ValidatorGenerico.NotificationSettings.Image = Global.SyveRen.My.Resources.Resources.attention
        ValidationGroup1.Key = "ValidationCCIAA"
        Me.ValidatorGenerico.ValidationGroups.Add(ValidationGroup1)
        Me.ValidatorGenerico.ValidationTrigger = Infragistics.Win.Misc.ValidationTrigger.Manual
        '
        'cboCCIAA
        '
        Me.cboCCIAA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCCIAA.AutoSize = False
        Me.cboCCIAA.CalcManager = Me.UltraCalcManager1
        Me.cboCCIAA.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cboCCIAA.CheckedListSettings.CheckStateMember = ""
        Me.cboCCIAA.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.cboCCIAA.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboCCIAA.DisplayLayout.MaxColScrollRegions = 1
        Me.cboCCIAA.DisplayLayout.MaxRowScrollRegions = 1
        Appearance16.BackColor = System.Drawing.SystemColors.Window
        Appearance16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboCCIAA.DisplayLayout.Override.ActiveCellAppearance = Appearance16
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Me.cboCCIAA.DisplayLayout.Override.CardAreaAppearance = Appearance13
        Me.cboCCIAA.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Appearance15.BackColor = System.Drawing.SystemColors.Control
        Appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance15.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance15.BorderColor = System.Drawing.SystemColors.Window
        Me.cboCCIAA.DisplayLayout.Override.GroupByRowAppearance = Appearance15
        Me.cboCCIAA.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboCCIAA.DisplayLayout.Override.TemplateAddRowAppearance = Appearance14
        Me.cboCCIAA.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboCCIAA.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboCCIAA.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboCCIAA.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboCCIAA.Location = New System.Drawing.Point(69, 0)
        Me.cboCCIAA.Name = "cboCCIAA"
        Me.cboCCIAA.Size = New System.Drawing.Size(101, 22)
        Me.cboCCIAA.TabIndex = 0
        Me.ValidatorGenerico.GetValidationSettings(Me.cboCCIAA).DataType = GetType(String)
        Me.ValidatorGenerico.GetValidationSettings(Me.cboCCIAA).EmptyValueCriteria = Infragistics.Win.Misc.EmptyValueCriteria.Zero
        Me.ValidatorGenerico.GetValidationSettings(Me.cboCCIAA).NotificationSettings.Text = "Specifica il codice CCIAA"
        CType(Me.ValidatorGenerico.GetValidationSettings(Me.cboCCIAA), Infragistics.Shared.SubObjectBase).Tag = CType(101, Short)
        Me.ValidatorGenerico.GetValidationSettings(Me.cboCCIAA).ValidationGroupKey = "ValidationCCIAA"
        Me.ValidatorGenerico.GetValidationSettings(Me.cboCCIAA).ValidationPropertyName = "Value"
        '
        'txtREA
        '
        Me.txtREA.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtREA.Location = New System.Drawing.Point(261, 0)
        Me.txtREA.Migliaia = False
        Me.txtREA.Name = "txtREA"
        Me.txtREA.NotificationTextDefault = "Specificare il numero REA"
        Me.txtREA.Segno = SyveRen.VeldalinTextBox.typeSegno.Positivo
        Me.txtREA.SelezioneOnFocus = True
        Me.txtREA.Size = New System.Drawing.Size(73, 22)
        Me.txtREA.TabIndex = 1
        Me.txtREA.Tipo = SyveRen.VeldalinTextBox.typeText.SoloNumeri
        Me.txtREA.ToolTip = Nothing
        Me.ValidatorGenerico.GetValidationSettings(Me.txtREA).DataType = GetType(Integer)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtREA).EmptyValueCriteria = Infragistics.Win.Misc.EmptyValueCriteria.Zero
        Me.ValidatorGenerico.GetValidationSettings(Me.txtREA).NotificationSettings.Text = "Specificare il numero REA"
        CType(Me.ValidatorGenerico.GetValidationSettings(Me.txtREA), Infragistics.Shared.SubObjectBase).Tag = CType(73, Short)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtREA).ValidationGroupKey = "ValidationCCIAA"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtREA).ValidationPropertyName = "Text"
        Me.txtREA.Validator = Me.ValidatorGenerico
        '
        'btnCCIAA
        '
        Me.btnCCIAA.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance17.Image = CType(resources.GetObject("Appearance15.Image"), Object)
        Me.btnCCIAA.Appearance = Appearance17
        Me.btnCCIAA.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.btnCCIAA.Location = New System.Drawing.Point(148, 0)
        Me.btnCCIAA.Name = "btnCCIAA"
        Me.btnCCIAA.Size = New System.Drawing.Size(22, 22)
        Me.btnCCIAA.TabIndex = 1006
        Me.btnCCIAA.TabStop = False
        UltraToolTipInfo1.ToolTipText = "Codice non presente in elenco"
        UltraToolTipInfo1.ToolTipTitle = "Codice CCIAA"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.btnCCIAA, UltraToolTipInfo1)
        Me.btnCCIAA.UseAppStyling = False
        Me.btnCCIAA.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.btnCCIAA.Visible = False
        '
        'lblCCIAA
        '
        Appearance1.TextHAlignAsString = "Right"
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblCCIAA.Appearance = Appearance1
        Me.lblCCIAA.Location = New System.Drawing.Point(0, 0)
        Me.lblCCIAA.Name = "lblCCIAA"
        Me.lblCCIAA.Size = New System.Drawing.Size(63, 22)
        Me.lblCCIAA.TabIndex = 3
        Me.lblCCIAA.TabStop = False
        Me.lblCCIAA.Text = "CCIAA di:"
        '
        'lblREA
        '
        Me.lblREA.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.TextHAlignAsString = "Right"
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblREA.Appearance = Appearance2
        Me.lblREA.Location = New System.Drawing.Point(176, 0)
        Me.lblREA.Name = "lblREA"
        Me.lblREA.Size = New System.Drawing.Size(79, 22)
        Me.lblREA.TabIndex = 165
        Me.lblREA.TabStop = False
        Me.lblREA.Text = "Numero REA:"
        '
        'UltraToolTipManager1
        '
        Me.UltraToolTipManager1.ContainingControl = Me
        '
        'VeldalinCCIAA_REA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCCIAA)
        Me.Controls.Add(Me.cboCCIAA)
        Me.Controls.Add(Me.txtREA)
        Me.Controls.Add(Me.lblCCIAA)
        Me.Controls.Add(Me.lblREA)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "VeldalinCCIAA_REA"
        Me.Size = New System.Drawing.Size(334, 22)
        CType(Me.UltraCalcManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ValidatorGenerico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCCIAA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtREA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCCIAA As SyveRen.VeldalinLabel
    Friend WithEvents lblREA As SyveRen.VeldalinLabel
    Friend WithEvents UltraCalcManager1 As Infragistics.Win.UltraWinCalcManager.UltraCalcManager
    Friend WithEvents cboCCIAA As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents txtREA As SyveRen.VeldalinTextBox
    Friend WithEvents ValidatorGenerico As Infragistics.Win.Misc.UltraValidator
    Friend WithEvents btnCCIAA As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraToolTipManager1 As Infragistics.Win.UltraWinToolTip.UltraToolTipManager

End Class
