<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreaCodiceFiscale
    Inherits SyveRen.myForm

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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolTipInfo2 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolTipInfo1 As Infragistics.Win.UltraWinToolTip.UltraToolTipInfo = New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("", Infragistics.Win.ToolTipImage.Default, Nothing, Infragistics.Win.DefaultableBoolean.[Default])
        Dim ValidationGroup2 As Infragistics.Win.Misc.ValidationGroup = New Infragistics.Win.Misc.ValidationGroup("ValidationGenerico")
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Me.frmCreaCodiceFiscale_Fill_Panel = New System.Windows.Forms.Panel
        Me.txtDataNascita = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.UcObbligatorio1 = New SyveRen.ucObbligatorio
        Me.UcVeldalinLabel6 = New SyveRen.VeldalinLabel
        Me.UcVeldalinLabel5 = New SyveRen.VeldalinLabel
        Me.UcVeldalinLabel4 = New SyveRen.VeldalinLabel
        Me.UcVeldalinLabel3 = New SyveRen.VeldalinLabel
        Me.UcVeldalinLabel2 = New SyveRen.VeldalinLabel
        Me.UcVeldalinLabel1 = New SyveRen.VeldalinLabel
        Me.cboComune = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.UltraCalcManager1 = New Infragistics.Win.UltraWinCalcManager.UltraCalcManager(Me.components)
        Me.txtCodiceFiscale = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.rbSesso = New Infragistics.Win.UltraWinEditors.UltraOptionSet
        Me.txtNome = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtCognome = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.ucPulsanti = New SyveRen.ucPulsantiera
        Me.ValidatorGenerico = New Infragistics.Win.Misc.UltraValidator(Me.components)
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.frmCreaCodiceFiscale_Fill_Panel.SuspendLayout()
        CType(Me.txtDataNascita, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboComune, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraCalcManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodiceFiscale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbSesso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCognome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ValidatorGenerico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmCreaCodiceFiscale_Fill_Panel
        '
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.txtDataNascita)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.UcObbligatorio1)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.UcVeldalinLabel6)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.UcVeldalinLabel5)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.UcVeldalinLabel4)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.UcVeldalinLabel3)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.UcVeldalinLabel2)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.UcVeldalinLabel1)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.cboComune)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.txtCodiceFiscale)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.rbSesso)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.txtNome)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.txtCognome)
        Me.frmCreaCodiceFiscale_Fill_Panel.Controls.Add(Me.ucPulsanti)
        Me.frmCreaCodiceFiscale_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmCreaCodiceFiscale_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmCreaCodiceFiscale_Fill_Panel.Location = New System.Drawing.Point(8, 27)
        Me.frmCreaCodiceFiscale_Fill_Panel.Name = "frmCreaCodiceFiscale_Fill_Panel"
        Me.frmCreaCodiceFiscale_Fill_Panel.Size = New System.Drawing.Size(432, 278)
        Me.frmCreaCodiceFiscale_Fill_Panel.TabIndex = 0
        '
        'txtDataNascita
        '
        Me.txtDataNascita.DropDownButtonDisplayStyle = CType(0, Infragistics.Win.ButtonDisplayStyle)
        Me.txtDataNascita.Location = New System.Drawing.Point(123, 121)
        Me.txtDataNascita.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.txtDataNascita.Name = "txtDataNascita"
        Me.txtDataNascita.Size = New System.Drawing.Size(90, 22)
        Me.txtDataNascita.TabIndex = 3
        Me.ValidatorGenerico.GetValidationSettings(Me.txtDataNascita).Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.LessThanOrEqualTo, New Date(CType(0, Long)), False, GetType(Date))
        Me.ValidatorGenerico.GetValidationSettings(Me.txtDataNascita).DataType = GetType(Date)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtDataNascita).EmptyValueCriteria = CType(2, Infragistics.Win.Misc.EmptyValueCriteria)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtDataNascita).NotificationSettings.Text = "Non inserire una data di nascita successiva alla data odierna."
        Me.ValidatorGenerico.GetValidationSettings(Me.txtDataNascita).Tag = CType(90.0!, Single)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtDataNascita).ValidationGroupKey = "ValidationGenerico"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtDataNascita).ValidationPropertyName = "Value"
        '
        'UcObbligatorio1
        '
        Me.UcObbligatorio1.Location = New System.Drawing.Point(20, 9)
        Me.UcObbligatorio1.Name = "UcObbligatorio1"
        Me.UcObbligatorio1.Size = New System.Drawing.Size(249, 22)
        Me.UcObbligatorio1.TabIndex = 1000
        '
        'UcVeldalinLabel6
        '
        Appearance1.TextHAlignAsString = "Right"
        Appearance1.TextVAlignAsString = "Middle"
        Me.UcVeldalinLabel6.Appearance = Appearance1
        Me.UcVeldalinLabel6.Location = New System.Drawing.Point(10, 203)
        Me.UcVeldalinLabel6.Name = "UcVeldalinLabel6"
        Me.UcVeldalinLabel6.Size = New System.Drawing.Size(107, 22)
        Me.UcVeldalinLabel6.TabIndex = 1000
        Me.UcVeldalinLabel6.Text = "Codice fiscale:"
        '
        'UcVeldalinLabel5
        '
        Appearance18.TextHAlignAsString = "Right"
        Appearance18.TextVAlignAsString = "Middle"
        Me.UcVeldalinLabel5.Appearance = Appearance18
        Me.UcVeldalinLabel5.Location = New System.Drawing.Point(10, 93)
        Me.UcVeldalinLabel5.Name = "UcVeldalinLabel5"
        Me.UcVeldalinLabel5.Size = New System.Drawing.Size(107, 22)
        Me.UcVeldalinLabel5.TabIndex = 1000
        Me.UcVeldalinLabel5.Text = "Sesso:"
        '
        'UcVeldalinLabel4
        '
        Appearance19.TextHAlignAsString = "Right"
        Appearance19.TextVAlignAsString = "Middle"
        Me.UcVeldalinLabel4.Appearance = Appearance19
        Me.UcVeldalinLabel4.Location = New System.Drawing.Point(10, 149)
        Me.UcVeldalinLabel4.Name = "UcVeldalinLabel4"
        Me.UcVeldalinLabel4.Obbligatorio = True
        Me.UcVeldalinLabel4.Size = New System.Drawing.Size(107, 22)
        Me.UcVeldalinLabel4.TabIndex = 1000
        Me.UcVeldalinLabel4.Text = "Comune di nascita:"
        '
        'UcVeldalinLabel3
        '
        Appearance2.TextHAlignAsString = "Right"
        Appearance2.TextVAlignAsString = "Middle"
        Me.UcVeldalinLabel3.Appearance = Appearance2
        Me.UcVeldalinLabel3.Location = New System.Drawing.Point(10, 121)
        Me.UcVeldalinLabel3.Name = "UcVeldalinLabel3"
        Me.UcVeldalinLabel3.Obbligatorio = True
        Me.UcVeldalinLabel3.Size = New System.Drawing.Size(107, 22)
        Me.UcVeldalinLabel3.TabIndex = 1000
        Me.UcVeldalinLabel3.Text = "Data di nascita:"
        '
        'UcVeldalinLabel2
        '
        Appearance3.TextHAlignAsString = "Right"
        Appearance3.TextVAlignAsString = "Middle"
        Me.UcVeldalinLabel2.Appearance = Appearance3
        Me.UcVeldalinLabel2.Location = New System.Drawing.Point(10, 65)
        Me.UcVeldalinLabel2.Name = "UcVeldalinLabel2"
        Me.UcVeldalinLabel2.Obbligatorio = True
        Me.UcVeldalinLabel2.Size = New System.Drawing.Size(107, 22)
        Me.UcVeldalinLabel2.TabIndex = 1000
        Me.UcVeldalinLabel2.Text = "Nome:"
        '
        'UcVeldalinLabel1
        '
        Appearance4.TextHAlignAsString = "Right"
        Appearance4.TextVAlignAsString = "Middle"
        Me.UcVeldalinLabel1.Appearance = Appearance4
        Me.UcVeldalinLabel1.Location = New System.Drawing.Point(10, 37)
        Me.UcVeldalinLabel1.Name = "UcVeldalinLabel1"
        Me.UcVeldalinLabel1.Obbligatorio = True
        Me.UcVeldalinLabel1.Size = New System.Drawing.Size(107, 22)
        Me.UcVeldalinLabel1.TabIndex = 1000
        Me.UcVeldalinLabel1.Text = "Cognome:"
        '
        'cboComune
        '
        Me.cboComune.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboComune.CalcManager = Me.UltraCalcManager1
        Me.cboComune.CheckedListSettings.CheckStateMember = ""
        Me.cboComune.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.cboComune.DisplayLayout.MaxColScrollRegions = 1
        Me.cboComune.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboComune.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Me.cboComune.DisplayLayout.Override.CardAreaAppearance = Appearance6
        Me.cboComune.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Appearance7.BackColor = System.Drawing.SystemColors.Control
        Appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance7.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance7.BorderColor = System.Drawing.SystemColors.Window
        Me.cboComune.DisplayLayout.Override.GroupByRowAppearance = Appearance7
        Me.cboComune.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.cboComune.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance8.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cboComune.DisplayLayout.Override.TemplateAddRowAppearance = Appearance8
        Me.cboComune.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cboComune.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cboComune.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cboComune.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList
        Me.cboComune.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.cboComune.Location = New System.Drawing.Point(123, 149)
        Me.cboComune.Name = "cboComune"
        Me.cboComune.Size = New System.Drawing.Size(301, 22)
        Me.cboComune.TabIndex = 4
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).Condition = New Infragistics.Win.OperatorCondition(Infragistics.Win.ConditionOperator.NotEquals, "", True, GetType(String))
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).DataType = GetType(String)
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).EmptyValueCriteria = CType(2, Infragistics.Win.Misc.EmptyValueCriteria)
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).NotificationSettings.Caption = "Comune"
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).NotificationSettings.Text = "Specificare il comune di nascita"
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).Tag = CType(301.0!, Single)
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).ValidationGroupKey = "ValidationGenerico"
        Me.ValidatorGenerico.GetValidationSettings(Me.cboComune).ValidationPropertyName = "Value"
        '
        'UltraCalcManager1
        '
        Me.UltraCalcManager1.ContainingControl = Me
        '
        'txtCodiceFiscale
        '
        Me.txtCodiceFiscale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCodiceFiscale.Location = New System.Drawing.Point(123, 203)
        Me.txtCodiceFiscale.Name = "txtCodiceFiscale"
        Me.txtCodiceFiscale.ReadOnly = True
        Me.txtCodiceFiscale.Size = New System.Drawing.Size(301, 22)
        Me.txtCodiceFiscale.StyleSetName = "TextBoxStyle_Readonly"
        Me.txtCodiceFiscale.TabIndex = 6
        '
        'rbSesso
        '
        Me.rbSesso.CheckedIndex = 0
        ValueListItem1.DataValue = "M"
        ValueListItem1.DisplayText = "M"
        ValueListItem2.DataValue = "F"
        ValueListItem2.DisplayText = "F"
        Me.rbSesso.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
        Me.rbSesso.ItemSpacingVertical = 6
        Me.rbSesso.Location = New System.Drawing.Point(123, 93)
        Me.rbSesso.Name = "rbSesso"
        Me.rbSesso.Size = New System.Drawing.Size(121, 22)
        Me.rbSesso.TabIndex = 2
        Me.rbSesso.Text = "M"
        '
        'txtNome
        '
        Me.txtNome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNome.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNome.Location = New System.Drawing.Point(123, 65)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(301, 22)
        Me.txtNome.TabIndex = 1
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNome).DataType = GetType(String)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNome).EmptyValueCriteria = CType(2, Infragistics.Win.Misc.EmptyValueCriteria)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNome).NotificationSettings.Caption = "Nome"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNome).NotificationSettings.Text = "Specificare il nome"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNome).Tag = CType(301.0!, Single)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNome).ValidationGroupKey = "ValidationGenerico"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtNome).ValidationPropertyName = "Text"
        '
        'txtCognome
        '
        Me.txtCognome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCognome.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCognome.Location = New System.Drawing.Point(123, 37)
        Me.txtCognome.Name = "txtCognome"
        Me.txtCognome.Size = New System.Drawing.Size(301, 22)
        Me.txtCognome.TabIndex = 0
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCognome).DataType = GetType(String)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCognome).EmptyValueCriteria = CType(2, Infragistics.Win.Misc.EmptyValueCriteria)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCognome).NotificationSettings.Caption = "Cognome:"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCognome).NotificationSettings.Text = "Specificare il cognome"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCognome).Tag = CType(301.0!, Single)
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCognome).ValidationGroupKey = "ValidationGenerico"
        Me.ValidatorGenerico.GetValidationSettings(Me.txtCognome).ValidationPropertyName = "Text"
        '
        'ucPulsanti
        '
        Me.ucPulsanti.BackColor = System.Drawing.Color.Transparent
        Me.ucPulsanti.btnChiudi_Appearance = Appearance9
        Me.ucPulsanti.btnChiudi_ToolTip = UltraToolTipInfo2
        Appearance10.StyleResourceName = "PulsantieraStyle"
        Me.ucPulsanti.btnSalva_Appearance = Appearance10
        Me.ucPulsanti.btnSalva_Enabled = False
        Me.ucPulsanti.btnSalva_ToolTip = UltraToolTipInfo1
        Me.ucPulsanti.Descrizione = ""
        Me.ucPulsanti.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucPulsanti.isModalForm = True
        Me.ucPulsanti.Location = New System.Drawing.Point(0, 232)
        Me.ucPulsanti.MaximumSize = New System.Drawing.Size(2048, 46)
        Me.ucPulsanti.MinimumSize = New System.Drawing.Size(189, 46)
        Me.ucPulsanti.Name = "ucPulsanti"
        Me.ucPulsanti.Progress_Align = Infragistics.Win.HAlign.Default
        Me.ucPulsanti.Size = New System.Drawing.Size(432, 46)
        Me.ucPulsanti.Status = SyveRen.ucPulsantiera.typeStatus.Normale
        Me.ucPulsanti.TabIndex = 5
        '
        'ValidatorGenerico
        '
        Me.ValidatorGenerico.ErrorImagePadding = 3
        Me.ValidatorGenerico.ErrorImageSize = New System.Drawing.Size(16, 16)
        Me.ValidatorGenerico.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation
        Me.ValidatorGenerico.NotificationSettings.Image = Global.SyveRen.My.Resources.Resources.attention
        ValidationGroup2.Key = "ValidationGenerico"
        Me.ValidatorGenerico.ValidationGroups.Add(ValidationGroup2)
        Me.ValidatorGenerico.ValidationTrigger = CType(1, Infragistics.Win.Misc.ValidationTrigger)
        '
        '_frmCreaCodiceFiscale_Toolbars_Dock_Area_Left
        '
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Left.InitialResizeAreaExtent = 8
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 27)
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Left.Name = "_frmCreaCodiceFiscale_Toolbars_Dock_Area_Left"
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(8, 278)
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.UltraToolbarsManager1.FormDisplayStyle = CType(2, Infragistics.Win.UltraWinToolbars.FormDisplayStyle)
        '
        '_frmCreaCodiceFiscale_Toolbars_Dock_Area_Right
        '
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 8
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(440, 27)
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Right.Name = "_frmCreaCodiceFiscale_Toolbars_Dock_Area_Right"
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(8, 278)
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmCreaCodiceFiscale_Toolbars_Dock_Area_Top
        '
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Top.Name = "_frmCreaCodiceFiscale_Toolbars_Dock_Area_Top"
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(448, 27)
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom
        '
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 8
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 305)
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom.Name = "_frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom"
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(448, 8)
        Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'frmCreaCodiceFiscale
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(448, 313)
        Me.Controls.Add(Me.frmCreaCodiceFiscale_Fill_Panel)
        Me.Controls.Add(Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreaCodiceFiscale"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Crea codice fiscale"
        Me.Controls.SetChildIndex(Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom, 0)
        Me.Controls.SetChildIndex(Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Top, 0)
        Me.Controls.SetChildIndex(Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Right, 0)
        Me.Controls.SetChildIndex(Me._frmCreaCodiceFiscale_Toolbars_Dock_Area_Left, 0)
        Me.Controls.SetChildIndex(Me.frmCreaCodiceFiscale_Fill_Panel, 0)
        Me.frmCreaCodiceFiscale_Fill_Panel.ResumeLayout(False)
        Me.frmCreaCodiceFiscale_Fill_Panel.PerformLayout()
        CType(Me.txtDataNascita, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboComune, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraCalcManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodiceFiscale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbSesso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCognome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ValidatorGenerico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmCreaCodiceFiscale_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _frmCreaCodiceFiscale_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmCreaCodiceFiscale_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmCreaCodiceFiscale_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmCreaCodiceFiscale_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents ucPulsanti As SyveRen.ucPulsantiera
    Friend WithEvents txtCognome As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtNome As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents rbSesso As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents txtCodiceFiscale As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cboComune As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents ValidatorGenerico As Infragistics.Win.Misc.UltraValidator
    Friend WithEvents UcVeldalinLabel1 As SyveRen.VeldalinLabel
    Friend WithEvents UcVeldalinLabel2 As SyveRen.VeldalinLabel
    Friend WithEvents UcVeldalinLabel6 As SyveRen.VeldalinLabel
    Friend WithEvents UcVeldalinLabel5 As SyveRen.VeldalinLabel
    Friend WithEvents UcVeldalinLabel4 As SyveRen.VeldalinLabel
    Friend WithEvents UcVeldalinLabel3 As SyveRen.VeldalinLabel
    Friend WithEvents UcObbligatorio1 As SyveRen.ucObbligatorio
    Friend WithEvents txtDataNascita As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents UltraCalcManager1 As Infragistics.Win.UltraWinCalcManager.UltraCalcManager
End Class
