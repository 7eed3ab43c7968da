' Shows a status banner: the message text lives in the inner label lblDescrizione, and setting
' Status swaps the group box background image and the label's style resource together. Inherited
' look properties are hidden from the designer, so the look follows Status alone. Clicks and
' double-clicks on either inner control are re-raised as the banner's own events.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.Misc

''' <summary>
''' Status banner whose message lives in lblDescrizione and whose look comes from gbVeldalinAlert's
''' content appearance, selected by Status.
''' </summary>
Public Class VeldalinAlert

#Region "Enumeratori"
    ''' <summary>
    ''' Normale is listed first, so it is the zero value, which is also the value the field below
    ''' starts with.
    ''' </summary>
    Public Enum typeStatus
        Normale
        Corretto
        Avviso
        Errore
    End Enum

#End Region

#Region "Variabili"
    ''' <summary>
    ''' Assigning Nothing to an enum gives its zero value, so the banner starts as Normale without
    ''' the Status setter ever having run.
    ''' </summary>
    Private _Status As typeStatus = Nothing
#End Region

#Region "Metodi Set/Get Proprietà"

    ''' <summary>
    ''' Browsable(False) and ReadOnly(True) hide this and the following inherited look properties
    ''' from the property grid, but code can still read and set them, since both accessors only
    ''' forward to the base.
    ''' </summary>
    <Browsable(False), [ReadOnly](True)> _
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BackColor = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True)> _
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(ByVal value As System.Drawing.Image)
            MyBase.BackgroundImage = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True)> _
    Public Overrides Property BackgroundImageLayout() As System.Windows.Forms.ImageLayout
        Get
            Return MyBase.BackgroundImageLayout
        End Get
        Set(ByVal value As System.Windows.Forms.ImageLayout)
            MyBase.BackgroundImageLayout = value
        End Set
    End Property

    ''' <summary>
    ''' Declared Shadows, so this version applies only when the control is referenced as
    ''' VeldalinAlert; access through a base-class reference reaches the base BorderStyle directly.
    ''' </summary>
    <Browsable(False), [ReadOnly](True)> _
    Public Shadows Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            MyBase.BorderStyle = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True)> _
    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True)> _
    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.ForeColor = value
        End Set
    End Property

    <Category("Veldalin Property"), DefaultValue(typeStatus.Normale)> _
Public Property Status() As typeStatus
        Get
            Return _Status
        End Get
        Set(ByVal value As typeStatus)
            ' Appearance changes happen only on a real change, so setting the same status again
            ' does nothing. For example, going from Normale to Avviso loads the backcolor_alert
            ' image and sets the label style to Status_Avviso.
            If (Not value = _Status) Then
                Select Case value
                    Case typeStatus.Normale
                        ' Normale clears the image, leaving the plain content area appearance.
                        Me.gbVeldalinAlert.ContentAreaAppearance.ImageBackground = Nothing
                    Case typeStatus.Corretto
                        Me.gbVeldalinAlert.ContentAreaAppearance.ImageBackground = My.Resources.Resources.backcolor_correct
                    Case typeStatus.Avviso
                        Me.gbVeldalinAlert.ContentAreaAppearance.ImageBackground = My.Resources.Resources.backcolor_alert
                    Case typeStatus.Errore
                        Me.gbVeldalinAlert.ContentAreaAppearance.ImageBackground = My.Resources.Resources.backcolor_error
                End Select
                ' The style resource name is built from the enum member's name, so renaming a
                ' member changes which style is looked up.
                Me.lblDescrizione.Appearance.StyleResourceName = "Status_" & value.ToString
            End If
            ' Stored after the comparison, so the check above compares against the previous
            ' status.
            _Status = value
        End Set
    End Property

    ''' <summary>
    ''' Text is read from and written to the inner label directly; the base control keeps no copy of
    ''' its own.
    ''' </summary>
    <Category("Veldalin Property"), DefaultValue(GetType(String), "..."), Browsable(True), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), EditorBrowsable(EditorBrowsableState.Always)> _
    Public Overrides Property Text() As String
        Get
            Return Me.lblDescrizione.Text
        End Get
        Set(ByVal value As String)
            Me.lblDescrizione.Text = value
        End Set
    End Property

#End Region

#Region "Eventi"
    ''' <summary>
    ''' One handler serves both inner controls, so a click anywhere on the banner raises the
    ''' banner's own Click for its subscribers.
    ''' </summary>
    Private Sub gbVeldalinAlert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gbVeldalinAlert.Click, lblDescrizione.Click
        MyBase.OnClick(e)
    End Sub

    ''' <summary>
    ''' Same forwarding as Click, for double-clicks on either inner control.
    ''' </summary>
    Private Sub gbVeldalinAlert_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gbVeldalinAlert.DoubleClick, lblDescrizione.DoubleClick
        MyBase.OnDoubleClick(e)
    End Sub
#End Region

End Class
