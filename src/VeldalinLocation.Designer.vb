<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VeldalinLocation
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ValidationGroup1 As Infragistics.Win.Misc.ValidationGroup = New Infragistics.Win.Misc.ValidationGroup("ValidationIndirizzo")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo4 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Se non esiste inserire SNC (Senza numero civico)", Infragistics.Win.ToolTipImage.[Default], "Numero civico", Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo3 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Comune non presente in elenco", Infragistics.Win.ToolTipImage.[Default], "Help", Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolTipInfo2 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Indicare la tipologia (via, piazza, corso, ecc.)", Infragistics.Win.ToolTipImage.[Default], "Indirizzo", Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VeldalinLocation))
        Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Comune non presente in elenco", Infragistics.Win.ToolTipImage.[Default], "Help", Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ValidatorGenerico = New Infragistics.Win.Misc.UltraValidator(Me.components)
        Me.cboComune = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.UltraCalcManager1 = New Infragistics.Win.UltraWinCalcManager.UltraCalcManager(Me.components)
        Me.txtNumero = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIndirizzo = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cboToponimo = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.txtCAP = New SyveRen.VeldalinMaskedEdit()
        Me.txtFrazione = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtProvincia = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.btnNumero = New Infragistics.Win.Misc.UltraButton()
        Me.UltraToolTipManager1 = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        Me.btnComune = New Infragistics.Win.Misc.UltraButton()
        Me.btnToponimo = New Infragistics.Win.Misc.UltraButton()
        Me.btnCAP = New Infragistics.Win.Misc.UltraButton()
        Me.VeldalinLabel1 = New SyveRen.VeldalinLabel()
        Me.lblCAP = New SyveRen.VeldalinLabel()
        Me.UcVeldalinLabel13 = New SyveRen.VeldalinLabel()
        Me.lblNumeroCivico = New SyveRen.VeldalinLabel()
        Me.lblComune = New SyveRen.VeldalinLabel()
        Me.lblIndirizzo = New SyveRen.VeldalinLabel()
        CType(Me.ValidatorGenerico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboComune, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraCalcManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumero, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIndirizzo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboToponimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCAP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFrazione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProvincia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ValidatorGenerico
        '
        Me.ValidatorGenerico.ErrorImagePadding = 3
        Me.ValidatorGenerico.ErrorImageSize = New System.Drawing.Size(16, 16)
        Me.ValidatorGenerico.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
        Me.ValidatorGenerico.NotificationSettings.Image = My.Resources.attention
        ValidationGroup1.Key = "ValidationIndirizzo"
        Me.ValidatorGenerico.ValidationGroups.Add(ValidationGroup1)
        Me.ValidatorGenerico.ValidationTrigger = Infragistics.Win.Misc.ValidationTrigger.Programmatic
        '
        'cboComune
        '
        Me.cboComune.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboComune.AutoSize = False
        Me.cboComune.CalcManager = Me.UltraCalcManager1
        Me.cboComune.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cboComune.CheckedListSettings.CheckStateMember = ""
        Me.cboComune.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboComune.DisplayLayout.MaxColScrollRegions = 1
        Me.cboComune.DisplayLayout.MaxRowScrollRegions = 1
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboComune.DisplayLayout.Override.ActiveCellAppearance = Appearance3
        Appearance4.BackColor = System.Drawing.SystemColors.Window
        Me.cboComune.DisplayLayout.Override.CardAreaAppearance = Appearance4
        Me.cboComune.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Appearance5.BackColor = System.Drawing.SystemColors.Control
        Appearance5.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance5.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance5.BorderColor = System.Drawing.SystemColors.Window
        Me.cboComune.DisplayLayout.Override.GroupByRowAppearance = Appearance5
        Me.cboComune.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboComune.DisplayLayout.Override.TemplateAddRowAppearance = Appearance6
        Me.cboComune.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboComune.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboComune.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboComune.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboComune.Location = New System.Drawing.Point(65, 28)
        Me.cboComune.Name = "cboComune"
        Me.cboComune.Size = New System.Drawing.Size(210, 22)
        Me.cboComune.TabIndex = 3
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).DataType = GetType(String)
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).EmptyValueCriteria = Infragistics.Win.Misc.EmptyValueCriteria.NullOrEmptyString
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).NotificationSettings.Caption = "Località"
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).NotificationSettings.Text = "Selezionare una voce dall'elenco"
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).Tag = 434.0!
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).ValidationGroupKey = "ValidationIndirizzo"
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).ValidationPropertyName = "Value"
        '
        'UltraCalcManager1
        '
        Me.UltraCalcManager1.ContainingControl = Me
        '
        'txtNumero
        '
        Me.txtNumero.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNumero.AutoSize = False
        Me.txtNumero.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNumero.Location = New System.Drawing.Point(436, 0)
        Me.txtNumero.MaxLength = 20
        Me.txtNumero.Name = "txtNumero"
        Me.txtNumero.Size = New System.Drawing.Size(73, 22)
        Me.txtNumero.TabIndex = 2
        Me.txtNumero.Tag = ""
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNumero).DataType = GetType(String)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNumero).EmptyValueCriteria = Infragistics.Win.Misc.EmptyValueCriteria.NullOrEmptyString
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNumero).NotificationSettings.Caption = "Numero obbligatorio"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNumero).NotificationSettings.Text = "Campo di testo libero obbligatorio. Se non esiste inserire SNC (senza numero civico)."
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNumero).Tag = 73.0!
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNumero).ValidationGroupKey = "ValidationIndirizzo"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNumero).ValidationPropertyName = "Text"
        '
        'txtIndirizzo
        '
        Me.txtIndirizzo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance7.BackColor = System.Drawing.Color.White
        Me.txtIndirizzo.Appearance = Appearance7
        Me.txtIndirizzo.BackColor = System.Drawing.Color.White
        Me.txtIndirizzo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtIndirizzo.Location = New System.Drawing.Point(197, 0)
        Me.txtIndirizzo.MaxLength = 100
        Me.txtIndirizzo.Name = "txtIndirizzo"
        Me.txtIndirizzo.Size = New System.Drawing.Size(199, 22)
        Me.txtIndirizzo.TabIndex = 1
        Me.ValidatorGenerico.GetValidationSettings(Me.txtIndirizzo).DataType = GetType(String)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtIndirizzo).EmptyValueCriteria = Infragistics.Win.Misc.EmptyValueCriteria.NullOrEmptyString
        Me.ValidatorGenerico.GetValidationSettings(Me.txtIndirizzo).NotificationSettings.Caption = "Indirizzo"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtIndirizzo).NotificationSettings.Text = "Campo di testo libero obbligatorio. Non inserire toponimo e numero civico, per i quali sono previsti i campi specifici."
        Me.ValidatorGenerico.GetValidationSettings(Me.txtIndirizzo).Tag = 445.0!
        Me.ValidatorGenerico.GetValidationSettings(Me.txtIndirizzo).ValidationGroupKey = "ValidationIndirizzo"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtIndirizzo).ValidationPropertyName = "Text"
        '
        'cboToponimo
        '
        Me.cboToponimo.AutoSize = False
        Me.cboToponimo.CalcManager = Me.UltraCalcManager1
        Me.cboToponimo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cboToponimo.CheckedListSettings.CheckStateMember = ""
        Me.cboToponimo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboToponimo.DisplayLayout.MaxColScrollRegions = 1
        Me.cboToponimo.DisplayLayout.MaxRowScrollRegions = 1
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Appearance8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboToponimo.DisplayLayout.Override.ActiveCellAppearance = Appearance8
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Me.cboToponimo.DisplayLayout.Override.CardAreaAppearance = Appearance9
        Me.cboToponimo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Appearance10.BackColor = System.Drawing.SystemColors.Control
        Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance10.BorderColor = System.Drawing.SystemColors.Window
        Me.cboToponimo.DisplayLayout.Override.GroupByRowAppearance = Appearance10
        Me.cboToponimo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance11.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboToponimo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance11
        Me.cboToponimo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboToponimo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboToponimo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboToponimo.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboToponimo.Location = New System.Drawing.Point(65, 0)
        Me.cboToponimo.Name = "cboToponimo"
        Me.cboToponimo.Size = New System.Drawing.Size(101, 22)
        Me.cboToponimo.TabIndex = 0
        Me.ValidatorGenerico.GetValidationSettings(Me.cboToponimo).DataType = GetType(Short)
        Me.ValidatorGenerico.GetValidationSettings(Me.cboToponimo).EmptyValueCriteria = Infragistics.Win.Misc.EmptyValueCriteria.NullOrEmptyString
        Me.ValidatorGenerico.GetValidationSettings(Me.cboToponimo).NotificationSettings.Caption = "Toponimo"
        Me.ValidatorGenerico.GetValidationSettings(Me.cboToponimo).NotificationSettings.Text = "Selezionare una voce dall'elenco"
        Me.ValidatorGenerico.GetValidationSettings(Me.cboToponimo).Tag = 101.0!
        Me.ValidatorGenerico.GetValidationSettings(Me.cboToponimo).ValidationGroupKey = "ValidationIndirizzo"
        Me.ValidatorGenerico.GetValidationSettings(Me.cboToponimo).ValidationPropertyName = "Value"
        '
        'txtCAP
        '
        Me.txtCAP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCAP.AutoSize = False
        Me.txtCAP.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.UseSpecifiedMask
        Me.txtCAP.InputMask = "99999"
        Me.txtCAP.Location = New System.Drawing.Point(325, 28)
        Me.txtCAP.Name = "txtCAP"
        Me.txtCAP.NotificationTextDefault = "CAP non corretto"
        Me.txtCAP.ReadOnly = True
        Me.txtCAP.Size = New System.Drawing.Size(71, 22)
        Me.txtCAP.StyleSetName = "TextBoxStyle_Readonly"
        Me.txtCAP.TabIndex = 4
        Me.txtCAP.Tipo = SyveRen.VeldalinMaskedEdit.typeText.CAP
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCAP).DataType = GetType(String)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCAP).EmptyValueCriteria = Infragistics.Win.Misc.EmptyValueCriteria.NullOrEmptyString
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCAP).NotificationSettings.Text = "CAP non corretto"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCAP).Tag = 71.0!
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCAP).ValidationGroupKey = "ValidationIndirizzo"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCAP).ValidationPropertyName = "Text"
        Me.txtCAP.Validator = Me.ValidatorGenerico
        '
        'txtFrazione
        '
        Me.txtFrazione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance12.BackColor = System.Drawing.Color.White
        Me.txtFrazione.Appearance = Appearance12
        Me.txtFrazione.BackColor = System.Drawing.Color.White
        Me.txtFrazione.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtFrazione.Location = New System.Drawing.Point(65, 56)
        Me.txtFrazione.MaxLength = 100
        Me.txtFrazione.Name = "txtFrazione"
        Me.txtFrazione.Size = New System.Drawing.Size(444, 22)
        Me.txtFrazione.TabIndex = 6
        '
        'txtProvincia
        '
        Me.txtProvincia.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProvincia.Location = New System.Drawing.Point(471, 28)
        Me.txtProvincia.Name = "txtProvincia"
        Me.txtProvincia.ReadOnly = True
        Me.txtProvincia.Size = New System.Drawing.Size(38, 22)
        Me.txtProvincia.StyleSetName = "TextBoxStyle_Readonly"
        Me.txtProvincia.TabIndex = 5
        Me.txtProvincia.TabStop = False
        '
        'btnNumero
        '
        Me.btnNumero.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance14.Image = CType(resources.GetObject("Appearance14.Image"), Object)
        Me.btnNumero.Appearance = Appearance14
        Me.btnNumero.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.btnNumero.Location = New System.Drawing.Point(487, 0)
        Me.btnNumero.Name = "btnNumero"
        Me.btnNumero.Size = New System.Drawing.Size(22, 22)
        Me.btnNumero.TabIndex = 1004
        Me.btnNumero.TabStop = False
        UltraToolTipInfo4.ToolTipText = "Se non esiste inserire SNC (Senza numero civico)"
        UltraToolTipInfo4.ToolTipTitle = "Numero civico"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.btnNumero, UltraToolTipInfo4)
        Me.btnNumero.UseAppStyling = False
        Me.btnNumero.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.btnNumero.Visible = False
        '
        'UltraToolTipManager1
        '
        Me.UltraToolTipManager1.ContainingControl = Me
        '
        'btnComune
        '
        Me.btnComune.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance15.Image = CType(resources.GetObject("Appearance15.Image"), Object)
        Me.btnComune.Appearance = Appearance15
        Me.btnComune.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.btnComune.Location = New System.Drawing.Point(253, 28)
        Me.btnComune.Name = "btnComune"
        Me.btnComune.Size = New System.Drawing.Size(22, 22)
        Me.btnComune.TabIndex = 1005
        Me.btnComune.TabStop = False
        UltraToolTipInfo3.ToolTipText = "Comune non presente in elenco"
        UltraToolTipInfo3.ToolTipTitle = "Help"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.btnComune, UltraToolTipInfo3)
        Me.btnComune.UseAppStyling = False
        Me.btnComune.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.btnComune.Visible = False
        '
        'btnToponimo
        '
        Appearance1.Image = CType(resources.GetObject("Appearance1.Image"), Object)
        Me.btnToponimo.Appearance = Appearance1
        Me.btnToponimo.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.btnToponimo.Location = New System.Drawing.Point(169, 0)
        Me.btnToponimo.Name = "btnToponimo"
        Me.btnToponimo.Size = New System.Drawing.Size(22, 22)
        Me.btnToponimo.TabIndex = 1006
        Me.btnToponimo.TabStop = False
        UltraToolTipInfo2.ToolTipText = "Indicare la tipologia (via, piazza, corso, ecc.)"
        UltraToolTipInfo2.ToolTipTitle = "Indirizzo"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.btnToponimo, UltraToolTipInfo2)
        Me.btnToponimo.UseAppStyling = False
        Me.btnToponimo.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'btnCAP
        '
        Me.btnCAP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        Me.btnCAP.Appearance = Appearance2
        Me.btnCAP.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.btnCAP.Location = New System.Drawing.Point(374, 28)
        Me.btnCAP.Name = "btnCAP"
        Me.btnCAP.Size = New System.Drawing.Size(22, 22)
        Me.btnCAP.TabIndex = 1007
        Me.btnCAP.TabStop = False
        UltraToolTipInfo1.ToolTipText = "Comune non presente in elenco"
        UltraToolTipInfo1.ToolTipTitle = "Help"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.btnCAP, UltraToolTipInfo1)
        Me.btnCAP.UseAppStyling = False
        Me.btnCAP.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        Me.btnCAP.Visible = False
        '
        'VeldalinLabel1
        '
        Appearance13.TextHAlignAsString = "Right"
        Appearance13.TextVAlignAsString = "Middle"
        Me.VeldalinLabel1.Appearance = Appearance13
        Me.VeldalinLabel1.Location = New System.Drawing.Point(0, 55)
        Me.VeldalinLabel1.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.VeldalinLabel1.Name = "VeldalinLabel1"
        Me.VeldalinLabel1.Size = New System.Drawing.Size(59, 22)
        Me.VeldalinLabel1.TabIndex = 1002
        Me.VeldalinLabel1.Text = "Frazione:"
        '
        'lblCAP
        '
        Me.lblCAP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance16.TextHAlignAsString = "Right"
        Appearance16.TextVAlignAsString = "Middle"
        Me.lblCAP.Appearance = Appearance16
        Me.lblCAP.Location = New System.Drawing.Point(281, 28)
        Me.lblCAP.Name = "lblCAP"
        Me.lblCAP.Size = New System.Drawing.Size(38, 22)
        Me.lblCAP.TabIndex = 1000
        Me.lblCAP.Text = "CAP:"
        '
        'UcVeldalinLabel13
        '
        Me.UcVeldalinLabel13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance17.TextHAlignAsString = "Right"
        Appearance17.TextVAlignAsString = "Middle"
        Me.UcVeldalinLabel13.Appearance = Appearance17
        Me.UcVeldalinLabel13.Location = New System.Drawing.Point(402, 28)
        Me.UcVeldalinLabel13.Name = "UcVeldalinLabel13"
        Me.UcVeldalinLabel13.Size = New System.Drawing.Size(63, 22)
        Me.UcVeldalinLabel13.TabIndex = 1000
        Me.UcVeldalinLabel13.Text = "Provincia:"
        '
        'lblNumeroCivico
        '
        Me.lblNumeroCivico.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance18.TextHAlignAsString = "Right"
        Appearance18.TextVAlignAsString = "Middle"
        Me.lblNumeroCivico.Appearance = Appearance18
        Me.lblNumeroCivico.Location = New System.Drawing.Point(402, 0)
        Me.lblNumeroCivico.Name = "lblNumeroCivico"
        Me.lblNumeroCivico.Size = New System.Drawing.Size(28, 22)
        Me.lblNumeroCivico.TabIndex = 1000
        Me.lblNumeroCivico.Text = "N.:"
        '
        'lblComune
        '
        Appearance19.TextHAlignAsString = "Right"
        Appearance19.TextVAlignAsString = "Middle"
        Me.lblComune.Appearance = Appearance19
        Me.lblComune.Location = New System.Drawing.Point(0, 28)
        Me.lblComune.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.lblComune.Name = "lblComune"
        Me.lblComune.Size = New System.Drawing.Size(59, 22)
        Me.lblComune.TabIndex = 1000
        Me.lblComune.Text = "Comune:"
        '
        'lblIndirizzo
        '
        Appearance20.TextHAlignAsString = "Right"
        Appearance20.TextVAlignAsString = "Middle"
        Me.lblIndirizzo.Appearance = Appearance20
        Me.lblIndirizzo.Location = New System.Drawing.Point(0, 0)
        Me.lblIndirizzo.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.lblIndirizzo.Name = "lblIndirizzo"
        Me.lblIndirizzo.Size = New System.Drawing.Size(59, 22)
        Me.lblIndirizzo.TabIndex = 1000
        Me.lblIndirizzo.Text = "Indirizzo:"
        '
        'VeldalinLocation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCAP)
        Me.Controls.Add(Me.btnToponimo)
        Me.Controls.Add(Me.btnComune)
        Me.Controls.Add(Me.btnNumero)
        Me.Controls.Add(Me.cboToponimo)
        Me.Controls.Add(Me.VeldalinLabel1)
        Me.Controls.Add(Me.txtFrazione)
        Me.Controls.Add(Me.lblCAP)
        Me.Controls.Add(Me.UcVeldalinLabel13)
        Me.Controls.Add(Me.lblNumeroCivico)
        Me.Controls.Add(Me.lblComune)
        Me.Controls.Add(Me.lblIndirizzo)
        Me.Controls.Add(Me.cboComune)
        Me.Controls.Add(Me.txtNumero)
        Me.Controls.Add(Me.txtIndirizzo)
        Me.Controls.Add(Me.txtProvincia)
        Me.Controls.Add(Me.txtCAP)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximumSize = New System.Drawing.Size(2048, 79)
        Me.MinimumSize = New System.Drawing.Size(509, 51)
        Me.Name = "VeldalinLocation"
        Me.Size = New System.Drawing.Size(509, 79)
        CType(Me.ValidatorGenerico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboComune, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraCalcManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumero, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIndirizzo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboToponimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCAP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFrazione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProvincia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ValidatorGenerico As Infragistics.Win.Misc.UltraValidator
    Friend WithEvents lblCAP As SyveRen.VeldalinLabel
    Friend WithEvents UcVeldalinLabel13 As SyveRen.VeldalinLabel
    Friend WithEvents lblNumeroCivico As SyveRen.VeldalinLabel
    Friend WithEvents lblComune As SyveRen.VeldalinLabel
    Friend WithEvents lblIndirizzo As SyveRen.VeldalinLabel
    Friend WithEvents cboComune As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents txtNumero As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtIndirizzo As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtProvincia As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtCAP As SyveRen.VeldalinMaskedEdit
    Friend WithEvents txtFrazione As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents VeldalinLabel1 As SyveRen.VeldalinLabel
    Friend WithEvents cboToponimo As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents UltraCalcManager1 As Infragistics.Win.UltraWinCalcManager.UltraCalcManager
    Friend WithEvents btnNumero As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraToolTipManager1 As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
    Friend WithEvents btnToponimo As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnComune As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnCAP As Infragistics.Win.Misc.UltraButton

End Class
