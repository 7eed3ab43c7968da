''' <summary>
''' Exposes the user control's Text as the text of its inner label lblDescrizione, so setting Text
''' in the designer or in code changes what the label shows. Eight appearance and size properties
''' are hidden from the property grid and marked read-only there. Each still passes straight through
''' to the base control, so code can still change them.
''' </summary>
Public Class VeldalinTitle

#Region "Punta alla Label"
    ''' <summary>
    ''' DefaultValue only tells the designer which value not to serialize; it does not set the
    ''' label's text.
    ''' </summary>
    <System.ComponentModel.DefaultValue("VeldalinLabel"), _
    System.ComponentModel.Bindable(True), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible), _
    System.ComponentModel.Browsable(True), _
    System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always), _
    System.ComponentModel.Category("Veldalin Property")> _
    Public Overrides Property Text() As String
        Get
            ' The getter reads the label directly, so a change made to lblDescrizione elsewhere
            ' shows through Text, and the base Text is never used.
            Return Me.lblDescrizione.Text
        End Get
        Set(ByVal value As String)
            Me.lblDescrizione.Text = value
        End Set
    End Property
#End Region 'Punta alla Label

#Region "Nasconde le proprietà base"
    ''' <summary>
    ''' Browsable(False) hides the property from the property grid and ReadOnly(True) marks it
    ''' read-only for design tools. Neither attribute blocks assignment from code, because the
    ''' setter still forwards to MyBase.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.ReadOnly(True)> _
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BackColor = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.ReadOnly(True)> _
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(ByVal value As System.Drawing.Image)
            MyBase.BackgroundImage = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.ReadOnly(True)> _
    Public Overrides Property BackgroundImageLayout() As System.Windows.Forms.ImageLayout
        Get
            Return MyBase.BackgroundImageLayout
        End Get
        Set(ByVal value As System.Windows.Forms.ImageLayout)
            MyBase.BackgroundImageLayout = value
        End Set
    End Property
    ''' <summary>
    ''' Declared without Overrides, this property shadows the base one. Code that holds the control
    ''' through a base-type reference reaches the base BorderStyle directly, not this one.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.ReadOnly(True)> _
    Public Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            MyBase.BorderStyle = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.ReadOnly(True)> _
    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.ReadOnly(True)> _
    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.ForeColor = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.ReadOnly(True)> _
    Public Overrides Property MaximumSize() As System.Drawing.Size
        Get
            Return MyBase.MaximumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.MaximumSize = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.ReadOnly(True)> _
    Public Overrides Property MinimumSize() As System.Drawing.Size
        Get
            Return MyBase.MinimumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.MinimumSize = value
        End Set
    End Property
#End Region 'Nasconde le proprietà base
End Class
