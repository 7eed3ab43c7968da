Public Class ucObbligatorio
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' When the OS version string starts with "6.1", the label moves 4 pixels to the right of
        ' its designer position; it stays put on every other version.
        If My.Computer.Info.OSVersion.StartsWith("6.1") Then lblPallino.Location = Point.Add(lblPallino.Location, New Size(4, 0))
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' The getter and setter only pass through to the base value, so sizing works as before; the
    ''' attributes just hide the property from the designer and make it read-only there.
    ''' </summary>
    <ComponentModel.Browsable(False), ComponentModel.ReadOnly(True)> _
    Public Overrides Property MinimumSize As System.Drawing.Size
        Get
            Return MyBase.MinimumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.MinimumSize = value
        End Set
    End Property
    ''' <summary>
    ''' Same pass-through as MinimumSize, with the same designer-only hiding.
    ''' </summary>
    <ComponentModel.Browsable(False), ComponentModel.ReadOnly(True)> _
  Public Overrides Property MaximumSize As System.Drawing.Size
        Get
            Return MyBase.MaximumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.MaximumSize = value
        End Set
    End Property
    ''' <summary>
    ''' Overloads hides TabStop by name instead of overriding it, so code holding the control as a
    ''' Control still reaches the base property directly.
    ''' </summary>
    <ComponentModel.Browsable(False), ComponentModel.ReadOnly(True), ComponentModel.DefaultValue(False)> _
    Public Overloads Property TabStop As Boolean
        Get
            Return MyBase.TabStop
        End Get
        Set(ByVal value As Boolean)
            MyBase.TabStop = value
        End Set
    End Property
End Class
