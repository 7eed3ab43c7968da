' Wraps a text label, lblTesto, and a required-field marker, lblObbligatorio, in one control that
' exposes the label's text and appearance as its own. Font and ForeColor are blocked at compile
' time, so styling goes through Appearance. When the control is created, it is taken out of the
' tab order.
Imports System.ComponentModel
Imports Infragistics.Win

Public Class VeldalinLabel

#Region "Proprietà"
    Public Property Appearance() As Appearance
        Get
            ' DirectCast throws InvalidCastException if the label's appearance object is not an
            ' Appearance instance.
            Return DirectCast(Me.lblTesto.Appearance, Appearance)
        End Get
        Set(ByVal value As Appearance)
            Me.lblTesto.Appearance = value
        End Set
    End Property

    ''' <summary>
    ''' Obsolete with True turns any use of this property into a compile error, directing callers to
    ''' Appearance.
    ''' </summary>
    <Browsable(False), [ReadOnly](True), Obsolete("Utilizzare la proprietà Appearence", True)> _
    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), Obsolete("Utilizzare la proprietà Appearence", True)> _
    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Overloads hides the base TabStop by name; both accessors still forward to the base value.
    ''' </summary>
    <Category("Veldalin Property"), DefaultValue(GetType(Boolean), "False")> _
    Public Overloads Property TabStop() As Boolean
        Get
            Return MyBase.TabStop
        End Get
        Set(ByVal value As Boolean)
            MyBase.TabStop = value
        End Set
    End Property

    Dim _obbligatorio As Boolean = False

    <Category("Veldalin Property"), DefaultValue(GetType(Boolean), "False")> _
    Public Property Obbligatorio() As Boolean
        Get
            Return _obbligatorio
        End Get
        Set(ByVal value As Boolean)
            _obbligatorio = value
            ' Marker visibility follows the flag on every assignment, including a repeat of the
            ' current value.
            Me.lblObbligatorio.Visible = value
        End Set
    End Property


    <Category("Veldalin Property"), Browsable(True), Bindable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), DefaultValue(GetType(String), "VeldalinLabel")> _
    Public Overrides Property Text() As String
        Get
            Return Me.lblTesto.Text
        End Get
        Set(ByVal value As String)
            Me.lblTesto.Text = value
        End Set
    End Property

#End Region

#Region "Metodi Overridables"
    ''' <summary>
    ''' Runs when the control is first created. Any TabStop value assigned before this, for example
    ''' by designer code, is reset to False here; later assignments are kept.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.TabStop = False
        MyBase.OnCreateControl()
    End Sub
#End Region
   
End Class
