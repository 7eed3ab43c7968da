' Provides a user control that covers its parent with either a progress bar or an Infragistics
' activity indicator inside a captioned group box, and copies that state onto the owning form's
' taskbar. Setting the shadowed Visible property drives the flow. Showing sizes the control from
' percentages or fixed pixels, centres it, deactivates a hosting myForm and starts the indicator,
' and hiding reverses those steps. Progress values, the maximum and indicator start and stop are
' forwarded to private Taskbar_ helpers, each of which does nothing unless TaskbarEnabled is on
' and a myForm owner is found. A block of shadowed and overridden base properties only forwards to
' the base class while hiding them from the designer.
Imports System.ComponentModel

<CLSCompliant(True)> _
Public Class VeldalinProgress

#Region "Enumerazioni"
    ''' <summary>
    ''' Selects which inner control Tipo shows: pbProgress for Progress, pbActivityIndicator for
    ''' ActivityIndicator.
    ''' </summary>
    Public Enum typeProgress
        Progress
        ActivityIndicator
    End Enum

    ''' <summary>
    ''' Tracks the indicator's lifecycle as this class records it, not as read back from
    ''' pbActivityIndicator. It is None until the first start or after ResetActivityIndicator,
    ''' Started after StartActivityIndicator and Stopped after StopActivityIndicator.
    ''' </summary>
    Public Enum typeStatusActivityIndicator
        None
        Started
        Stopped
    End Enum
#End Region

#Region "Variabili"
    ''' <summary>
    ''' Percentages of the parent's size used by RicalcolaDimensione; any value below 100 takes
    ''' precedence over the fixed pixel size in _width and _height.
    ''' </summary>
    Private _widthPercent As Integer = 100
    Private _heightPercent As Integer = 100

    ''' <summary>
    ''' Fixed pixel sizes set through the shadowed Width and Height. They are used only when the
    ''' matching percentage is exactly 100, and 0 means fill the parent minus the margin.
    ''' </summary>
    Private _width As Integer = 0
    Private _height As Integer = 0

    Private _tipo As VeldalinProgress.typeProgress = VeldalinProgress.typeProgress.Progress

    Private _resizable As Boolean = True
    Private _handleMyForm As Boolean = True

    Private _taskbarEnabled As Boolean = True

    Private _Increment As Integer = 1

    Private _Thread As System.Threading.Thread = Nothing
    Private _statusAI As VeldalinProgress.typeStatusActivityIndicator = VeldalinProgress.typeStatusActivityIndicator.None

    ''' <summary>
    ''' Owner consulted first by myParentForm whenever it is not Nothing.
    ''' </summary>
    Private _ParentForm As myForm = Nothing
#End Region

    ''' <summary>
    ''' Base Visible is forced False, so the overlay appears only when Visible is set True through
    ''' the shadowed property, which also does the sizing and form handling.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
        MyBase.Visible = False
        ' With a zero margin, the fill-parent branch of RicalcolaDimensione subtracts nothing and
        ' RicalcolaPosizione places the control at (0,0), unless the margin is later changed.
        Me.ResetMargin()

        Me.Name = "VeldalinProgress1"
        ' Assigns through the shadowed TabStop, which writes MyBase.TabStop, so Tab navigation
        ' skips the overlay.
        TabStop = False

    End Sub

    ''' <summary>
    ''' Adds the new control to the given container through a late-bound call. The parent must
    ''' expose a Controls collection with an Add method, or the call fails at run time.
    ''' </summary>
    Public Sub New(ByVal parent As Object)
        Me.New()

        parent.Controls.Add(Me)
    End Sub

    <Category("Veldalin Property"), DefaultValue("Attendere...")> _
    Public Property Descrizione() As String
        Get
            Return gbProgress.Text
        End Get
        Set(ByVal value As String)
            gbProgress.Text = value
            ' Repaints the group box at once, so a new caption shows even if the UI thread stays
            ' busy before the next message loop pass.
            gbProgress.Refresh()
        End Set
    End Property

    <Category("Veldalin Property"), DefaultValue(100)> _
    Public Property WidthPercent() As Integer
        Get
            Return _widthPercent
        End Get
        Set(ByVal value As Integer)
            ' Accepts 1 to 100 only, and a rejected value keeps the old percentage. The setter
            ' does not recalculate, so a new value takes effect the next time the control is shown
            ' or Resizable is set True.
            If value > 0 AndAlso value <= 100 Then
                _widthPercent = value
            Else
                Throw New Exception("Specificare una percentuale compresa tra 1 e 100")
            End If
        End Set
    End Property

    <Category("Veldalin Property"), DefaultValue(100)> _
    Public Property HeightPercent() As Integer
        Get
            Return _heightPercent
        End Get
        Set(ByVal value As Integer)
            If value > 0 AndAlso value <= 100 Then
                _heightPercent = value
            Else
                Throw New Exception("Specificare una percentuale compresa tra 1 e 100")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hides Control.Width. The value is only stored; RicalcolaDimensione applies it as a fixed
    ''' width when WidthPercent is 100, and reading it returns the stored value, not the actual
    ''' width.
    ''' </summary>
    Public Shadows Property Width() As Integer
        Get
            Return _width
        End Get
        Set(ByVal value As Integer)
            _width = value
        End Set
    End Property

    Public Shadows Property Height() As Integer
        Get
            Return _height
        End Get
        Set(ByVal value As Integer)
            _height = value
        End Set
    End Property

    <Category("Veldalin Property"), DefaultValue(VeldalinProgress.typeProgress.Progress)> _
    Public Property Tipo() As VeldalinProgress.typeProgress
        Get
            Return _tipo
        End Get
        Set(ByVal value As VeldalinProgress.typeProgress)
            _tipo = value
            ' Exactly one inner control stays visible. Switching type at run time swaps what the
            ' overlay shows but does not stop a running indicator.
            pbProgress.Visible = (_tipo = VeldalinProgress.typeProgress.Progress)
            pbActivityIndicator.Visible = (_tipo = VeldalinProgress.typeProgress.ActivityIndicator)
        End Set
    End Property

    <Category("Veldalin Property"), DefaultValue(True)> _
    Public Property Resizable() As Boolean
        Get
            Return _resizable
        End Get
        Set(ByVal value As Boolean)
            _resizable = value
            ' Turning the flag on refits the control to its parent at once. Turning it off keeps
            ' the current size and location, and both recalculation methods skip their work while
            ' it is False.
            If _resizable Then
                RicalcolaDimensione()
                RicalcolaPosizione()
            End If
        End Set
    End Property

    ''' <summary>
    ''' When False, Visible no longer calls myDisattiva or myAttiva on the hosting form.
    ''' </summary>
    Public Property GestisciMyForm() As Boolean
        Get
            Return _handleMyForm
        End Get
        Set(ByVal value As Boolean)
            _handleMyForm = value
        End Set
    End Property

    <Category("Veldalin Property"), DefaultValue(False)> _
    Public Shadows Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            ' With no parent the setter returns before touching MyBase.Visible, so setting Visible
            ' before the control is added to a container has no effect.
            If IsNothing(Me.Parent) Then
                Exit Property
            End If

            If value Then
                ' Size must be computed before position, because RicalcolaPosizione centres the
                ' control using the new Me.Size.
                RicalcolaDimensione()
                RicalcolaPosizione()

                ' The hosting form is deactivated only when it is the direct parent, is a myForm
                ' and is not an MDI child. The hide branch checks the same conditions, so
                ' myDisattiva and myAttiva stay paired.
                If _handleMyForm AndAlso Not IsNothing(Me.ParentForm) AndAlso Me.Parent Is Me.ParentForm AndAlso Not Me.ParentForm.IsMdiChild AndAlso TypeOf Me.ParentForm Is myForm Then
                    CType(Me.ParentForm, myForm).myDisattiva()
                End If

                ' Keeps the overlay above sibling controls in the parent's z-order so that it
                ' covers them.
                Me.BringToFront()

                ' Avvio il progress
                If _tipo = VeldalinProgress.typeProgress.ActivityIndicator AndAlso Me.StatusActivityIndicator <> VeldalinProgress.typeStatusActivityIndicator.Started Then
                    Me.StartActivityIndicator()
                End If
            Else
                If _handleMyForm AndAlso Not IsNothing(Me.ParentForm) AndAlso Me.Parent Is Me.ParentForm AndAlso Not Me.ParentForm.IsMdiChild AndAlso TypeOf Me.ParentForm Is myForm Then
                    CType(Me.ParentForm, myForm).myAttiva()
                End If

                ' A running indicator is stopped before the base control is hidden, while Stopped
                ' or None is left as is. The taskbar is reset in every case.
                If _statusAI = typeStatusActivityIndicator.Started Then
                    Me.StopActivityIndicator()
                End If
                Taskbar_Reset()
            End If

            MyBase.Visible = value
        End Set
    End Property

    Public Property TaskbarEnabled() As Boolean
        Get
            Return _taskbarEnabled
        End Get
        Set(ByVal value As Boolean)
            ' The reset runs while _taskbarEnabled is still True, because Taskbar_Reset does
            ' nothing once the flag is off. Clearing the flag first would leave the taskbar
            ' showing progress.
            If _taskbarEnabled <> value Then
                If Not value Then
                    Taskbar_Reset()
                End If

                _taskbarEnabled = value
            End If
        End Set
    End Property

    Public Sub ResetMargin()
        Me.Margin = New System.Windows.Forms.Padding(0)
    End Sub

    ''' <summary>
    ''' Sizes the control from the parent's size, axis by axis: a percentage below 100 wins, else a
    ''' positive fixed size, else the full parent size minus the margins. Example: a parent of
    ''' 800x600 with HeightPercent 50, WidthPercent 100, Width 0 and margin 0 gives 800x300.
    ''' </summary>
    Private Sub RicalcolaDimensione()
        If Not IsNothing(Me.Parent) AndAlso _resizable Then
            Dim size As System.Drawing.Size = Me.Parent.Size

            ' When the parent is an MDI child form, 15 is taken off the width and 48 off the
            ' height before any percentage is applied.
            If Not IsNothing(Me.ParentForm) AndAlso Me.Parent Is Me.ParentForm AndAlso Me.ParentForm.IsMdiChild Then
                size.Width -= 15
                size.Height -= 48
            End If

            If _heightPercent < 100 Then
                ' Percentage of the parent height, possibly already reduced, e.g. 600 * 50 / 100 =
                ' 300, passed to Numeri._Numeri.Round with 0 decimals.
                size.Height = Numeri._Numeri.Round(size.Height * _heightPercent / 100, 0)
            ElseIf _height > 0 Then
                size.Height = _height
            Else
                size.Height -= (Me.Margin.Top + Me.Margin.Bottom)
            End If

            If _widthPercent < 100 Then
                size.Width = Numeri._Numeri.Round(size.Width * _widthPercent / 100, 0)
            ElseIf _width > 0 Then
                size.Width = _width
            Else
                size.Width -= (Me.Margin.Left + Me.Margin.Right)
            End If

            Me.Size = size
        End If
    End Sub

    ''' <summary>
    ''' Centres the control in the parent whenever any percentage or fixed size is in use. Otherwise
    ''' it is pinned to the top-left margin corner, or to (0, 7) inside an MDI child form.
    ''' </summary>
    Private Sub RicalcolaPosizione()
        If Not IsNothing(Me.Parent) AndAlso _resizable Then
            Dim ptoControllo As System.Drawing.Point = New Point(0, 0)

            If _heightPercent < 100 OrElse _widthPercent < 100 OrElse _height > 0 OrElse _width > 0 Then
                Dim size As System.Drawing.Size = Me.Parent.Size

                If Not IsNothing(Me.ParentForm) AndAlso Me.Parent Is Me.ParentForm AndAlso Me.ParentForm.IsMdiChild Then
                    size.Width -= 15
                    size.Height -= 48
                End If

                ' Continuing the 800x300 example in an 800x600 parent: X = (800 - 800) / 2 = 0 and
                ' Y = (600 - 300) / 2 = 150. A control larger than the parent gets negative
                ' coordinates.
                ptoControllo.X = Numeri._Numeri.Round((size.Width - Me.Size.Width) / 2, 0)
                ptoControllo.Y = Numeri._Numeri.Round((size.Height - Me.Size.Height) / 2, 0)
            Else
                If Not IsNothing(Me.ParentForm) AndAlso Me.Parent Is Me.ParentForm AndAlso Me.ParentForm.IsMdiChild Then
                    ptoControllo.X = 0
                    ptoControllo.Y = 7
                Else
                    ptoControllo.X = Me.Margin.Left
                    ptoControllo.Y = Me.Margin.Top
                End If
            End If


            Me.Location = ptoControllo
        End If
    End Sub

#Region "Progres GUI"
    <Category("Veldalin Property"), DefaultValue(100)> _
    Public Shadows Property Maximum() As Integer
        Get
            Return pbProgress.Maximum
        End Get
        Set(ByVal value As Integer)
            ' The new maximum is also sent to the taskbar; Minimum below has no taskbar
            ' counterpart.
            pbProgress.Maximum = value
            Taskbar_ProgressbarMax(value)
        End Set
    End Property

    <Category("Veldalin Property"), DefaultValue(0)> _
    Public Shadows Property Minimum() As Integer
        Get
            Return pbProgress.Minimum
        End Get
        Set(ByVal value As Integer)
            pbProgress.Minimum = value
        End Set
    End Property

    <Category("Veldalin Property"), DefaultValue(0)> _
    Public Shadows Property Value() As Integer
        Get
            Return pbProgress.Value
        End Get
        Set(ByVal value As Integer)
            ' Clamps the value into Minimum..Maximum before assigning it, e.g. with a range of
            ' 0..100, 150 becomes 100 and -5 becomes 0. The clamped value is the one passed to the
            ' taskbar.
            pbProgress.Value = Math.Min(Math.Max(value, pbProgress.Minimum), pbProgress.Maximum)
            Taskbar_ProgressbarValue(pbProgress.Value)

            ' Repaints synchronously, so progress stays visible while the caller keeps the UI
            ' thread busy.
            Me.Refresh()
        End Set
    End Property

    <Category("Veldalin Property"), DefaultValue(1)> _
    Public Property IncrementValue() As Integer
        Get
            Return _Increment
        End Get
        Set(ByVal value As Integer)
            _Increment = value
        End Set
    End Property

    Public Sub Increment()
        ' Caps the sum at Maximum only, e.g. Value 98 plus an increment of 5 gives 100; the result
        ' is not clamped to Minimum.
        pbProgress.Value = Math.Min(pbProgress.Value + _Increment, pbProgress.Maximum)

        Taskbar_ProgressbarValue(pbProgress.Value)

        Me.Refresh()
    End Sub

    <Category("Veldalin Property"), DefaultValue(VeldalinProgress.typeStatusActivityIndicator.None)> _
    Public ReadOnly Property StatusActivityIndicator() As VeldalinProgress.typeStatusActivityIndicator
        Get
            Return _statusAI
        End Get
    End Property

    <Category("Veldalin Property"), DefaultValue(0)> _
    Public Property ActivityIndicatorMarqueeStyle() As Infragistics.Win.UltraActivityIndicator.MarqueeAnimationStyle
        Get
            Return pbActivityIndicator.MarqueeAnimationStyle
        End Get
        Set(ByVal value As Infragistics.Win.UltraActivityIndicator.MarqueeAnimationStyle)
            pbActivityIndicator.MarqueeAnimationStyle = value
        End Set
    End Property

    <Category("Veldalin Property"), DefaultValue(0)> _
    Public Property ActivityIndicatorMarqueeWidth() As Integer
        Get
            Return pbActivityIndicator.MarqueeMarkerWidth
        End Get
        Set(ByVal value As Integer)
            pbActivityIndicator.MarqueeMarkerWidth = value
        End Set
    End Property

    <Category("Veldalin Property"), DefaultValue(20)> _
    Public Property ActivityIndicatorAnimationSpeed() As Integer
        Get
            Return pbActivityIndicator.AnimationSpeed
        End Get
        Set(ByVal value As Integer)
            pbActivityIndicator.AnimationSpeed = value
        End Set
    End Property

    Public Sub StartActivityIndicator()
        ' Passes True only when the status is None, meaning the first start or a start after
        ' ResetActivityIndicator; after StopActivityIndicator it passes False. IIf returns Object,
        ' which is converted to the Boolean parameter.
        pbActivityIndicator.Start(IIf(_statusAI = typeStatusActivityIndicator.None, True, False))
        _statusAI = VeldalinProgress.typeStatusActivityIndicator.Started
        Taskbar_StartActivityIndicator()
    End Sub

    Public Sub StopActivityIndicator()
        ' Records Stopped rather than None, so the next StartActivityIndicator passes False unless
        ' ResetActivityIndicator is called in between.
        pbActivityIndicator.Stop()
        _statusAI = VeldalinProgress.typeStatusActivityIndicator.Stopped
        Taskbar_Reset()
    End Sub

    Public Sub ResetActivityIndicator()
        ' Changes only the recorded status; it neither stops a running animation nor touches the
        ' taskbar.
        _statusAI = VeldalinProgress.typeStatusActivityIndicator.None
    End Sub
#End Region

#Region "Proprieta' nascoste"
    ''' <summary>
    ''' Each property in this region delegates unchanged to the base class. Browsable(False) hides
    ''' it from the Properties window, and on most of them EditorBrowsable Never also hides it from
    ''' IntelliSense, with no change at run time.
    ''' </summary>
    <Browsable(False), [ReadOnly](True)> _
    Public Overrides Property MinimumSize() As System.Drawing.Size
        Get
            Return MyBase.MinimumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.MinimumSize = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True)> _
    Public Overrides Property MaximumSize() As System.Drawing.Size
        Get
            Return MyBase.MaximumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.MaximumSize = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property AccessibleRole() As System.Windows.Forms.AccessibleRole
        Get
            Return MyBase.AccessibleRole
        End Get
        Set(ByVal value As System.Windows.Forms.AccessibleRole)
            MyBase.AccessibleRole = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overrides Property AllowDrop() As Boolean
        Get
            Return MyBase.AllowDrop
        End Get
        Set(ByVal value As Boolean)
            MyBase.AllowDrop = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Overrides Property AutoScroll() As Boolean
        Get
            Return MyBase.AutoScroll
        End Get
        Set(ByVal value As Boolean)
            MyBase.AutoScroll = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property AutoScrollMargin() As System.Drawing.Size
        Get
            Return MyBase.AutoScrollMargin
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.AutoScrollMargin = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property AutoScrollMinSize() As System.Drawing.Size
        Get
            Return MyBase.AutoScrollMinSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.AutoScrollMinSize = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property AutoSize() As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal value As Boolean)
            MyBase.AutoSize = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property AutoSizeMode() As System.Windows.Forms.AutoSizeMode
        Get
            Return MyBase.AutoSizeMode
        End Get
        Set(ByVal value As System.Windows.Forms.AutoSizeMode)
            MyBase.AutoSizeMode = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property AutoValidate() As Boolean
        Get
            Return MyBase.AutoValidate
        End Get
        Set(ByVal value As Boolean)
            MyBase.AutoValidate = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BackColor = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property BackgroundImage() As System.Drawing.Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(ByVal value As System.Drawing.Image)
            MyBase.BackgroundImage = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property BackgroundImageLayout() As System.Windows.Forms.ImageLayout
        Get
            Return MyBase.BackgroundImageLayout
        End Get
        Set(ByVal value As System.Windows.Forms.ImageLayout)
            MyBase.BackgroundImageLayout = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            MyBase.BorderStyle = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property CausesValidation() As Boolean
        Get
            Return MyBase.CausesValidation
        End Get
        Set(ByVal value As Boolean)
            MyBase.CausesValidation = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip
        Get
            Return MyBase.ContextMenuStrip
        End Get
        Set(ByVal value As System.Windows.Forms.ContextMenuStrip)
            MyBase.ContextMenuStrip = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property ForeColor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.ForeColor = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property ImeMode() As System.Windows.Forms.ImeMode
        Get
            Return MyBase.ImeMode
        End Get
        Set(ByVal value As System.Windows.Forms.ImeMode)
            MyBase.ImeMode = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Property RigthToLeft() As System.Windows.Forms.RightToLeft
        Get
            Return MyBase.RightToLeft
        End Get
        Set(ByVal value As System.Windows.Forms.RightToLeft)
            MyBase.RightToLeft = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property TabIndex() As Integer
        Get
            Return MyBase.TabIndex
        End Get
        Set(ByVal value As Integer)
            MyBase.TabIndex = value
        End Set
    End Property

    <Browsable(False), [ReadOnly](True), EditorBrowsable(EditorBrowsableState.Never)> _
    Public Shadows Property TabStop() As Boolean
        Get
            Return MyBase.TabStop
        End Get
        Set(ByVal value As Boolean)
            MyBase.TabStop = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Clears any taskbar progress or indicator when the control is disposed, so it does not
    ''' outlive the overlay.
    ''' </summary>
    Private Sub VeldalinProgress_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Taskbar_Reset()
    End Sub

    Private ReadOnly Property hasMyParentForm() As Boolean
        Get
            Return Not IsNothing(myParentForm)
        End Get
    End Property

    ''' <summary>
    ''' Finds the form whose taskbar is driven: _ParentForm when set, else Me.ParentForm if it is a
    ''' myForm, else Nothing, which makes every Taskbar_ helper do nothing. The lookup runs on every
    ''' call, so a change of parent is picked up.
    ''' </summary>
    Private ReadOnly Property myParentForm() As myForm
        Get
            Dim frm As System.Windows.Forms.Form = Nothing

            If Not IsNothing(_ParentForm) Then
                frm = _ParentForm
            ElseIf Not IsNothing(Me.ParentForm) AndAlso TypeOf Me.ParentForm Is myForm Then
                frm = Me.ParentForm
            End If

            Return frm
        End Get
    End Property

#Region "Gestione Taskbar"
    ''' <summary>
    ''' Hides the taskbar progress and indicator; it is called on hide, on stop, when the taskbar is
    ''' disabled and on dispose.
    ''' </summary>
    Private Sub Taskbar_Reset()
        If Me._taskbarEnabled AndAlso hasMyParentForm Then
            myParentForm.Taskbar.Progress_Visible = False
            myParentForm.Taskbar.ActivityIndicator = False
        End If
    End Sub

    Private Sub Taskbar_StartActivityIndicator()
        If Me._taskbarEnabled AndAlso hasMyParentForm Then
            myParentForm.Taskbar.ActivityIndicator = True
        End If
    End Sub

    Private Sub Taskbar_ProgressbarValue(ByVal value As Integer)
        If Me._taskbarEnabled AndAlso hasMyParentForm Then
            ' Each update also forces the taskbar progress visible with status Normale, so a value
            ' set after Taskbar_Reset shows it again.
            myParentForm.Taskbar.Progress_Status = myForm.myFormTaskbar.typeProgress.typeStatus.Normale
            myParentForm.Taskbar.Progress_Visible = True
            myParentForm.Taskbar.Progress_Value = value
        End If
    End Sub

    ''' <summary>
    ''' Updates only the taskbar maximum; Taskbar_ProgressbarValue is what makes the progress
    ''' visible.
    ''' </summary>
    Private Sub Taskbar_ProgressbarMax(ByVal value As Integer)
        If Me._taskbarEnabled AndAlso hasMyParentForm Then
            myParentForm.Taskbar.Progress_MaxValue = value
        End If
    End Sub
#End Region
End Class
