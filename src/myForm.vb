' Provides a base form that can grey itself out by laying a tiled screenshot over its own
' controls, raise events when its activation state or window state changes, and push its caption
' onto a ribbon found among its dock areas. Load registers the form's handle with myForms and may
' fade the form in. FormClosed notifies myForms and can dispose the form. The nested taskbar class
' keeps a snapshot of seven thumbnail buttons, an overlay icon and a progress bar. It forwards
' changes to a shared taskbar object unless frozen, and UnFreeze replays the snapshot. Thumbnail
' clicks go to myForms.TaskbarButton_Click with the button's index. TaskbarButton_Clicked raises
' this form's TaskbarButton_Click event.
Imports System.Windows.Forms
Imports System.Threading
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports Microsoft.WindowsAPICodePack.Taskbar

<CLSCompliant(True)> _
Public Class myForm
    Inherits Form

    ''' <summary>
    ''' The overlay used by myDisattiva. It is created only outside design mode and waits hidden as
    ''' a 2x2 box at (-2,-2) until a capture is shown in it.
    ''' </summary>
    Private _pictureBox As UltraPictureBox = Nothing
    ''' <summary>
    ''' Cached by the first successful TrovaToolbarsManager lookup. While no dock area matches it
    ''' stays Nothing, so every later caller searches the controls again.
    ''' </summary>
    Private _toolbarManager As UltraToolbarsManager = Nothing
    ''' <summary>
    ''' Written only through ChangeStato, so StatoChanged fires only on a real transition.
    ''' </summary>
    Private _Stato As typestato = typestato.attivo
    ''' <summary>
    ''' Chooses how myForm_TextChanged builds the ribbon caption: True wraps the text in a
    ''' font-styled span, False copies the text as is.
    ''' </summary>
    Private _TextHandled As Boolean = True
    Private _DisposeOnClosed As Boolean = True
    ''' <summary>
    ''' Hash code of the constructing thread, compared by IsMainThread. It stays 0 if the
    ''' constructor's DesignMode check skips the setup block.
    ''' </summary>
    Private _mainThreadId As Int32
    ''' <summary>
    ''' Last window state seen by myForm_SizeChanged. It starts at Normal, so a form that first
    ''' appears maximized raises WindowStateChanged on its first size change.
    ''' </summary>
    Private _windowsState As FormWindowState = FormWindowState.Normal

    Public Sub New()

        If Not Me.DesignMode Then
            _pictureBox = New UltraPictureBox

            With _pictureBox
                .Name = "pcbDisattiva"
                .BackColor = Color.Transparent
                .BorderStyle = UIElementBorderStyle.None
                .BorderShadowColor = Color.Empty
                .Location = New System.Drawing.Point(-2, -2)
                .Size = New System.Drawing.Size(2, 2)
                .Visible = False
            End With

            Me.Controls.Add(_pictureBox)
            ' Lets the form see key events before the focused child control, which myForm_KeyUp
            ' needs to catch Ctrl+F5 anywhere on the form.
            Me.KeyPreview = True

            _mainThreadId = Thread.CurrentThread.GetHashCode()
        End If

    End Sub

#Region "Properties"

    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(myForm.typestato.attivo)> _
    Public ReadOnly Property Stato() As typestato
        Get
            Return _Stato
        End Get
    End Property

    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(True)> _
    Public Property TextHandled() As Boolean
        Get
            Return _TextHandled
        End Get
        Set(ByVal value As Boolean)

            Dim myChanged As Boolean
            ' IIf returns Object, which is converted back to Boolean here. The flag is True only
            ' when the new value differs from the stored one.
            myChanged = IIf(_TextHandled <> value, True, False)

            _TextHandled = value

            ' Calls the TextChanged handler directly so the ribbon caption is rebuilt in the new
            ' mode. The handler never reads sender or e, so Nothing is acceptable for both.
            If myChanged Then Me.myForm_TextChanged(Nothing, Nothing)

        End Set
    End Property

    <System.ComponentModel.Category("Veldalin Property"), System.ComponentModel.DefaultValue(True)> _
   Public Property DisposeOnClosed() As Boolean
        Get
            Return _DisposeOnClosed
        End Get
        Set(ByVal value As Boolean)
            ' Read by myForm_FormClosed to decide whether the form and its progress object are
            ' disposed once it closes.
            _DisposeOnClosed = value
        End Set
    End Property

#End Region

#Region "Gestione Finestra Principale"

    ''' <summary>
    ''' Greys the form out. It brings the form forward and repaints it so the capture shows current
    ''' content, then marks it disattivo and captures it to a bitmap. It tiles a texture over the
    ''' whole bitmap and shows the result on top of every control. MDI containers get a different
    ''' texture. myAttiva, or Ctrl+F5 while deactivated, undoes it.
    ''' </summary>
    Public Sub myDisattiva()
        Me.BringToFront()
        Me.Refresh()
        ChangeStato(typestato.disattivo)

        If IsNothing(_toolbarManager) Then _toolbarManager = TrovaToolbarsManager()

        ' CType on a reference type throws InvalidCastException if the capture is not a Bitmap.
        Dim myBitmap As Bitmap = CType(myScreen.Utilities.CaptureControl(Me), Bitmap)

        Dim G As Graphics = Graphics.FromImage(myBitmap)

        If Not Me.IsMdiContainer Then
            G.FillRectangle(New TextureBrush(My.Resources.deactivate, Drawing2D.WrapMode.Tile), New Rectangle(0, 0, myBitmap.Width, myBitmap.Height))
        Else
            G.FillRectangle(New TextureBrush(My.Resources.deactivatePrinc, Drawing2D.WrapMode.Tile), New Rectangle(0, 0, myBitmap.Width, myBitmap.Height))
        End If

        ' Only the Graphics is released here. The bitmap lives on as the overlay's image and is
        ' disposed in myAttiva.
        G.Dispose()

        _pictureBox.Image = myBitmap
        _pictureBox.Visible = True
        ' Moves the overlay to the top of the z-order so it covers every other control on the
        ' form.
        _pictureBox.BringToFront()
        ' The overlay starts at (-2,-2) and is made 4 pixels larger than the capture, so it
        ' overhangs every edge by 2. For example, an 800x600 capture gives an 804x604 box spanning
        ' (-2,-2) to (802,602).
        _pictureBox.Size = New System.Drawing.Size(myBitmap.Width + 4, myBitmap.Height + 4)

    End Sub

    ''' <summary>
    ''' Removes the grey overlay. It frees the captured bitmap, hides the box and marks the form
    ''' attivo. If the overlay was never created, the method does nothing and the state stays
    ''' unchanged.
    ''' </summary>
    Public Sub myAttiva()

        If Not IsNothing(_pictureBox) Then
            If Not IsNothing(_pictureBox.Image) Then _pictureBox.Image.Dispose()
            _pictureBox.Image = Nothing
            _pictureBox.Visible = False
            ChangeStato(typestato.attivo)
        End If

    End Sub

    'TROVA TOOLBARSMANAGER
    Private Function TrovaToolbarsManager() As UltraToolbarsManager

        Dim myManager As UltraToolbarsManager = Nothing

        ' Only direct children of the form are scanned. The first UltraToolbarsDockArea whose
        ' manager docks within a container with the same Name as this form wins. The match
        ' compares names, not references. Because c is typed Object, c.ToolbarsManager is resolved
        ' by late binding.
        For Each c In Me.Controls
            If TypeOf c Is UltraToolbarsDockArea AndAlso Not IsNothing(CType(c, UltraToolbarsDockArea).ToolbarsManager) AndAlso CType(c.ToolbarsManager, UltraToolbarsManager).DockWithinContainer.Name = Me.Name Then
                myManager = CType(c, UltraToolbarsDockArea).ToolbarsManager
                Exit For
            End If
        Next

        ' Nothing when no dock area matches, which is why every caller checks before using the
        ' result.
        Return myManager

    End Function

    Private Sub myForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FadeOut()
    End Sub

    Private Sub myForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Me.DesignMode Then
            ' The handle is passed to myForms before any fade-in, so registration happens even
            ' when Fade is off.
            myForms.Load(Me.Handle)
            ' Runs inside Load, so the form stays blocked until the fade loop finishes.
            FadeIn()
        End If

    End Sub

    Private Sub myForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        If Not Me.DesignMode Then myForms.Closed()

        If _DisposeOnClosed Then
            ' The progress object is disposed only if the Progress property ever created it.
            If isInitializedProgress Then _progress.Dispose()
            ' With DisposeOnClosed set, the form is disposed and a garbage collection is forced
            ' right away.
            Me.Dispose()
            GC.Collect()
        End If

        ' Runs after any disposal above, so with DisposeOnClosed set, StatoChanged handlers
        ' receive an already disposed form.
        ChangeStato(typestato.chiuso)

    End Sub

    Private Sub myForm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Ctrl+F5 restores a greyed-out form. KeyPreview makes this work whichever child control
        ' has focus.
        If e.Control AndAlso e.KeyCode = Keys.F5 AndAlso _Stato = typestato.disattivo Then myAttiva()
    End Sub

#Region "Windows State Changed"

    Private Sub myForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        ' Form has no window-state event, so a change is detected by comparing the stored state on
        ' each resize. For example, Normal to Maximized raises the event once, and later resizes
        ' while still maximized raise nothing. The event fires before the field is updated, but
        ' Me.WindowState already holds the new value.
        If _windowsState <> Me.WindowState Then RaiseEvent WindowStateChanged()

        _windowsState = Me.WindowState

    End Sub

#End Region

#Region "Control Box"
    Private Sub myForm_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged

        ' In the designer no ribbon lookup or caption change happens.
        If Me.DesignMode Then Exit Sub

        If IsNothing(_toolbarManager) Then _toolbarManager = TrovaToolbarsManager()

        If Not _TextHandled Then
            If Not IsNothing(_toolbarManager) Then _toolbarManager.Ribbon.Caption = Me.Text
        Else
            ' Builds a span carrying the form's font family and point size. Replace turns a comma
            ' decimal separator into a dot, so a culture that formats 8.25 as "8,25" still
            ' produces "8.25pt".
            If Not IsNothing(_toolbarManager) Then _toolbarManager.Ribbon.Caption = "<span style=""font-family:" & Me.Font.FontFamily.Name & "; font-size:" & Me.Font.SizeInPoints.ToString.Replace(",", ".") & "pt;"">" & Me.Text & "</span>"
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Compares the current thread's hash code with the one stored by the constructor. If the
    ''' constructor skipped that step, the stored value is 0.
    ''' </summary>
    Public Function IsMainThread() As Boolean

        If Thread.CurrentThread.GetHashCode() = _mainThreadId Then Return True

        Return False

    End Function

#End Region

#Region "VeldalinProgress"

    'PROGRESS
    Private Sub InitializeProgress()

        ' The progress object is created once, and never in design mode, so Progress returns
        ' Nothing there.
        If Not isInitializedProgress AndAlso Not Me.DesignMode Then
            _progress = New VeldalinProgress(Me)
            _progress.Tipo = VeldalinProgress.typeProgress.ActivityIndicator
        End If

    End Sub

    Private ReadOnly Property isInitializedProgress() As Boolean
        Get
            Return Not IsNothing(_progress)
        End Get
    End Property

    Private _progress As VeldalinProgress = Nothing

    <System.ComponentModel.Category("Veldalin Property")> _
    Public ReadOnly Property Progress() As VeldalinProgress
        Get
            ' Created on first access, so forms that never touch Progress never build the object.
            If Not isInitializedProgress Then InitializeProgress()
            Return _progress
        End Get
    End Property

#End Region

#Region "StatoChanged Event"

    ''' <summary>
    ''' Raises StatoChanged only on an actual change. For example, calling myAttiva on a form
    ''' already attivo raises nothing.
    ''' </summary>
    Private Sub ChangeStato(ByVal newStato As typestato)

        If newStato = _Stato Then Exit Sub

        _Stato = newStato

        RaiseEvent StatoChanged()

    End Sub

    ''' <summary>
    ''' disattivo while the grey overlay is shown, attivo after myAttiva, chiuso once FormClosed has
    ''' run.
    ''' </summary>
    Public Enum typestato
        disattivo = 0
        attivo = 1
        chiuso = 2
    End Enum

    Public Shadows Event StatoChanged()

#End Region

#Region "WindowsStateChanged Event"

    ''' <summary>
    ''' Raised from myForm_SizeChanged whenever WindowState differs from its last seen value.
    ''' </summary>
    Public Shadows Event WindowStateChanged()

#End Region

#Region "FADE"

    ''' <summary>
    ''' Off by default, so FadeIn does nothing unless Fade is set before Load.
    ''' </summary>
    Private _fade As Boolean = False
    Public Property Fade() As Boolean
        Get
            Return _fade
        End Get
        Set(ByVal value As Boolean)
            _fade = value
        End Set
    End Property

    Private Sub FadeIn()

        If _fade AndAlso Not Me.IsMdiChild Then
            ' Opacity climbs from 0 in steps of 0.1 with a 100 ms sleep per step. That is at least
            ' eleven steps and over a second of blocked UI thread. MDI children skip the loop.
            Dim x As Double = 0

            Do
                Me.Opacity = x
                Me.Refresh()
                Thread.Sleep(100)
                x += 0.1
            Loop Until x > 1.1

        End If

    End Sub

    Private Sub FadeOut()
    End Sub

#End Region

#Region "Taskbar Button"

    ''' <summary>
    ''' Created lazily by the Taskbar property, one instance per form.
    ''' </summary>
    Private _taskbar As myFormTaskbar = Nothing

    Public ReadOnly Property Taskbar() As myFormTaskbar
        Get
            If IsNothing(_taskbar) Then _taskbar = New myFormTaskbar(Me)
            Return _taskbar
        End Get
    End Property

    ''' <summary>
    ''' This mirrors one form's thumbnail buttons, overlay icon and progress. It keeps a snapshot of
    ''' each setting in _OLD and forwards changes to VeldalinTaskbar unless frozen.
    ''' </summary>
    Public Class myFormTaskbar

#Region "Members"

        ''' <summary>
        ''' Highest button index, not a count. ReDim with 6 gives seven slots, 0 to 6, one for each
        ''' typeButton value.
        ''' </summary>
        Private Const BUTTONS_MAX As Integer = 6
        Private Const PROGRESSBAR_MAX As Integer = 100
        Private Const PROGRESSBAR_MIN As Integer = 0

        ''' <summary>
        ''' Replaced with a seven-slot array in the constructor.
        ''' </summary>
        Private _buttons() As ThumbnailToolBarButton = New ThumbnailToolBarButton() {}
        Private _jumplist As JumpList
        Private _parent As myForm = Nothing

        ''' <summary>
        ''' While True, public setters update only the snapshot and leave both the live buttons and
        ''' the shared taskbar untouched.
        ''' </summary>
        Private _freezed As Boolean = False
        ''' <summary>
        ''' Snapshot of the last requested settings, which UnFreeze replays.
        ''' </summary>
        Private _OLD As typeOLD = Nothing

#End Region

#Region "Costructor"

        Public Sub New(ByVal parent As myForm)

            _parent = parent

            ' Seven slots, indices 0 to BUTTONS_MAX.
            ReDim _buttons(BUTTONS_MAX)

            ' Each button starts without an icon or tooltip. The setters below fill them in.
            _buttons(0) = New ThumbnailToolBarButton(Nothing, Nothing)
            AddHandler _buttons(0).Click, AddressOf Me.btnButton1_Click
            _buttons(1) = New ThumbnailToolBarButton(Nothing, Nothing)
            AddHandler _buttons(1).Click, AddressOf Me.btnButton2_Click
            _buttons(2) = New ThumbnailToolBarButton(Nothing, Nothing)
            AddHandler _buttons(2).Click, AddressOf Me.btnButton3_Click
            _buttons(3) = New ThumbnailToolBarButton(Nothing, Nothing)
            AddHandler _buttons(3).Click, AddressOf Me.btnButton4_Click
            _buttons(4) = New ThumbnailToolBarButton(Nothing, Nothing)
            AddHandler _buttons(4).Click, AddressOf Me.btnButton5_Click
            _buttons(5) = New ThumbnailToolBarButton(Nothing, Nothing)
            AddHandler _buttons(5).Click, AddressOf Me.btnButton6_Click
            _buttons(6) = New ThumbnailToolBarButton(Nothing, Nothing)
            AddHandler _buttons(6).Click, AddressOf Me.btnButton7_Click

            Dim b As ThumbnailToolBarButton
            ' All buttons start hidden, matching the False default of typeOLD's visibility array.
            For Each b In _buttons
                b.Visible = False
            Next

            _OLD = New typeOLD

        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Returns the live array itself, so callers see and can change the same button objects.
        ''' </summary>
        Friend ReadOnly Property Buttons() As ThumbnailToolBarButton()
            Get
                Return _buttons
            End Get
        End Property

#Region "EventClicked"
        ''' <summary>
        '''  Procedura evento di click dei pulsanti, reinvia il messaggio al IntPtr corrispondente
        ''' passato in connessione.
        ''' </summary>
        Private Sub btnButton1_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Each handler forwards only its fixed typeButton index to myForms. The sender and
            ' arguments are ignored.
            myForms.TaskbarButton_Click(typeButton.primo)
        End Sub
        Private Sub btnButton2_Click(ByVal sender As Object, ByVal e As EventArgs)
            myForms.TaskbarButton_Click(typeButton.secondo)
        End Sub
        Private Sub btnButton3_Click(ByVal sender As Object, ByVal e As EventArgs)
            myForms.TaskbarButton_Click(typeButton.terzo)
        End Sub
        Private Sub btnButton4_Click(ByVal sender As Object, ByVal e As EventArgs)
            myForms.TaskbarButton_Click(typeButton.quarto)
        End Sub
        Private Sub btnButton5_Click(ByVal sender As Object, ByVal e As EventArgs)
            myForms.TaskbarButton_Click(typeButton.quinto)
        End Sub
        Private Sub btnButton6_Click(ByVal sender As Object, ByVal e As EventArgs)
            myForms.TaskbarButton_Click(typeButton.sesto)
        End Sub
        Private Sub btnButton7_Click(ByVal sender As Object, ByVal e As EventArgs)
            myForms.TaskbarButton_Click(typeButton.settimo)
        End Sub

#End Region

        Public Enum typeButton
            primo = 0
            secondo = 1
            terzo = 2
            quarto = 3
            quinto = 4
            sesto = 5
            settimo = 6
        End Enum

        Public Enum typeReset
            Load = 0
            Closed = 1
        End Enum

#Region "BUTTONS"

        'BUTTON VISIBLE
        Default Public Property Button_Visible(ByVal index As typeButton) As Boolean
            Get
                ' Reads the live button. While frozen, this can differ from the value last set,
                ' which sits only in the snapshot.
                Return _buttons(index).Visible
            End Get
            Set(ByVal value As Boolean)
                ' Every public setter here follows the same pattern. It acts only when the value
                ' differs from the snapshot in _OLD, which holds the last value set. The live
                ' button changes only while not frozen. The snapshot is always updated so UnFreeze
                ' can restore it. The value is forwarded to the shared taskbar only when myForms is
                ' available, this form is not the main form, and it is not frozen.
                If Not _OLD.Button_Visible(index) = value Then
                    If Not _freezed Then _buttons(index).Visible = value
                    _OLD.Button_Visible(index) = value

                    If myForms.isAvailable AndAlso Not myForms.MainForm.Handle = _parent.Handle AndAlso Not _freezed Then VeldalinTaskbar.Button.Visible(index) = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' The second argument only selects this overload. UnFreeze uses it to write the live
        ''' button directly, with no snapshot update, no freeze check and no forwarding.
        ''' </summary>
        Default Friend WriteOnly Property Button_Visible(ByVal index As typeButton, ByVal isMainForm As Boolean) As Boolean
            Set(ByVal value As Boolean)
                If Not _buttons(index).Visible = value Then _buttons(index).Visible = value
            End Set
        End Property

        'BUTTON ENABLED
        Public Property Button_Enabled(ByVal index As typeButton) As Boolean
            Get
                ' Reads the live button, which may lag the snapshot while frozen.
                Return _buttons(index).Enabled
            End Get
            Set(ByVal value As Boolean)
                If Not _OLD.Button_Enabled(index) = value Then
                    If Not _freezed Then _buttons(index).Enabled = value
                    _OLD.Button_Enabled(index) = value

                    If myForms.isAvailable AndAlso Not myForms.MainForm.Handle = _parent.Handle AndAlso Not _freezed Then VeldalinTaskbar.Button.Enabled(index) = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' UnFreeze overload: it writes the live button only.
        ''' </summary>
        Friend WriteOnly Property Button_Enabled(ByVal index As typeButton, ByVal isMainForm As Boolean) As Boolean
            Set(ByVal value As Boolean)
                If Not _buttons(index).Enabled = value Then _buttons(index).Enabled = value
            End Set
        End Property

        'BUTTON TOOL TIP
        Public Property Button_Tooltip(ByVal index As typeButton) As String
            Get
                Return _buttons(index).Tooltip
            End Get
            Set(ByVal value As String)
                ' VB string equality treats Nothing and "" as equal, so changing an unset tooltip
                ' to an empty string does nothing.
                If Not _OLD.Button_Tooltip(index) = value Then
                    If Not _freezed Then _buttons(index).Tooltip = value
                    _OLD.Button_Tooltip(index) = value

                    If myForms.isAvailable AndAlso Not myForms.MainForm.Handle = _parent.Handle AndAlso Not _freezed Then VeldalinTaskbar.Button.ToolTip(index) = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' UnFreeze overload: it writes the live button's tooltip only.
        ''' </summary>
        Friend WriteOnly Property Button_ToolTip(ByVal index As typeButton, ByVal isMainForm As Boolean) As String
            Set(ByVal value As String)
                If Not _buttons(index).Tooltip = value Then _buttons(index).Tooltip = value
            End Set
        End Property

        'BUTTON ICON
        Public Property Button_Icon(ByVal index As typeButton) As System.Drawing.Icon
            Get
                Return _buttons(index).Icon
            End Get
            Set(ByVal value As System.Drawing.Icon)
                ' Unlike the other button setters, this one has no change check. Every assignment
                ' updates the snapshot and is forwarded, even when the icon is the same.
                If Not _freezed Then _buttons(index).Icon = value
                _OLD.Button_Icon(index) = value

                If myForms.isAvailable AndAlso Not myForms.MainForm.Handle = _parent.Handle AndAlso Not _freezed Then VeldalinTaskbar.Button.Icon(index) = value
            End Set
        End Property
        ''' <summary>
        ''' UnFreeze overload: it writes the live button's icon only.
        ''' </summary>
        Friend WriteOnly Property Button_Icon(ByVal index As typeButton, ByVal isMainForm As Boolean) As System.Drawing.Icon
            Set(ByVal value As System.Drawing.Icon)
                _buttons(index).Icon = value
            End Set
        End Property

        Public Sub provaJumpList()
            ' The jump list is created on first use and reused afterwards. Its user tasks are
            ' cleared on every call.
            If IsNothing(_jumplist) Then _jumplist = JumpList.CreateJumpList()
            _jumplist.ClearAllUserTasks()

            If myForms.isAvailable AndAlso Not myForms.MainForm.Handle = _parent.Handle AndAlso Not _freezed Then
            Else

            End If

        End Sub
#End Region

#Region "OverlayIcon"
        ''' <summary>
        ''' The snapshot is always updated. Forwarding needs only myForms to be available and the
        ''' taskbar not frozen. There is no main-form or change check here, unlike the button
        ''' setters.
        ''' </summary>
        Public Sub SetOverlayIcon(ByVal icon As System.Drawing.Icon, ByVal text As String)
            _OLD.OverlayIcon.Icon = icon
            _OLD.OverlayIcon.Text = text

            If myForms.isAvailable AndAlso Not _freezed Then VeldalinTaskbar.SetOverlayIcon(icon, text)
        End Sub

        ''' <summary>
        ''' The snapshot is cleared as well, so a later UnFreeze replays no overlay.
        ''' </summary>
        Public Sub RemoveOverlayIcon()
            _OLD.OverlayIcon.Icon = Nothing
            _OLD.OverlayIcon.Text = Nothing

            If myForms.isAvailable AndAlso Not _freezed Then VeldalinTaskbar.SetOverlayIcon(Nothing, Nothing)
        End Sub
#End Region

#Region "Progress"
        'PROGRESS
        Public Property Progress_MaxValue() As Int32
            Get
                ' The progress getters read the snapshot, not the shared taskbar.
                Return _OLD.Progress.Max
            End Get
            Set(ByVal value As Int32)
                ' The snapshot stores the absolute value, so -50 becomes 50. The value forwarded
                ' is the one passed in.
                _OLD.Progress.Max = value
                If myForms.isAvailable AndAlso Not _freezed Then VeldalinTaskbar.ProgressBar.Max = value
            End Set
        End Property
        Public Property Progress_Value() As Int32
            Get
                Return _OLD.Progress.Value
            End Get
            Set(ByVal value As Int32)
                ' The snapshot clamps the value to 0 to Max. With Max 100, -30 is stored as 30 and
                ' 250 as 100. The value is forwarded only while progress is visible. Otherwise it
                ' waits for Progress_Visible to push it.
                _OLD.Progress.Value = value
                If myForms.isAvailable AndAlso _OLD.Progress.Visible AndAlso Not _freezed Then VeldalinTaskbar.ProgressBar.Value = value
            End Set
        End Property
        Public Property Progress_Status() As typeProgress.typeStatus
            Get
                Return _OLD.Progress.Status
            End Get
            Set(ByVal value As typeProgress.typeStatus)
                ' Stored always, but forwarded only while progress is visible, like
                ' Progress_Value.
                _OLD.Progress.Status = value
                If myForms.isAvailable AndAlso _OLD.Progress.Visible AndAlso Not _freezed Then VeldalinTaskbar.ProgressBar.Status = value
            End Set
        End Property

        Public Property Progress_Visible() As Boolean
            Get
                Return _OLD.Progress.Visible
            End Get
            Set(ByVal value As Boolean)
                ' Visible progress and the activity indicator exclude each other in the snapshot.
                ' Showing progress clears the indicator flag.
                _OLD.Progress.Visible = value
                If value Then _OLD.Progress.ActivityIndicator = False

                If myForms.isAvailable AndAlso Not _freezed Then
                    If value Then
                        ' On show, the stored value and status are pushed. On hide, the shared bar
                        ' drops to 0 with NoProgress.
                        VeldalinTaskbar.ProgressBar.Value = _OLD.Progress.Value
                        VeldalinTaskbar.ProgressBar.Status = _OLD.Progress.Status

                    Else

                        VeldalinTaskbar.ProgressBar.Value = PROGRESSBAR_MIN
                        VeldalinTaskbar.ProgressBar.Status = TaskbarProgressBarState.NoProgress
                    End If

                End If
            End Set
        End Property
#End Region

#Region "Activity Indicatore"
        'Activity Indicator
        Public Property ActivityIndicator() As Boolean
            Get
                Return _OLD.Progress.ActivityIndicator
            End Get
            Set(ByVal value As Boolean)

                ' Turning the indicator on clears the visible-progress flag in the snapshot. The
                ' shared taskbar is then told to start or stop the indicator.
                _OLD.Progress.ActivityIndicator = value
                If value Then _OLD.Progress.Visible = False

                If myForms.isAvailable AndAlso Not _freezed Then
                    If value Then
                        VeldalinTaskbar.ProgressBar.StartActivityIndicator()
                    Else
                        VeldalinTaskbar.ProgressBar.StopActivityIndicator()
                    End If
                End If
            End Set

        End Property
#End Region

        ''' <summary>
        ''' Sets the freeze flag, then blanks the shared taskbar: all seven buttons hidden, no
        ''' overlay, and a zero NoProgress bar. The live buttons and the snapshot are left as they
        ''' are, so UnFreeze can restore them.
        ''' </summary>
        Friend Sub Freeze()

            _freezed = True

            ' Enum.GetValues yields all seven typeButton values, which match the array indices 0
            ' to 6.
            For Each x As typeButton In [Enum].GetValues(GetType(typeButton))
                VeldalinTaskbar.Button.Visible(x) = False
            Next

            VeldalinTaskbar.SetOverlayIcon(Nothing, Nothing)

            VeldalinTaskbar.ProgressBar.Value = PROGRESSBAR_MIN
            VeldalinTaskbar.ProgressBar.Status = TaskbarProgressBarState.NoProgress

        End Sub

        ''' <summary>
        ''' UnFreeze replays the snapshot onto this form's buttons and the shared taskbar. When the
        ''' progress is hidden, the maximum is reset to PROGRESSBAR_MAX, with value 0 and no progress
        ''' shown.
        ''' </summary>
        Friend Sub UnFreeze()

            _freezed = False

            For Each x As typeButton In [Enum].GetValues(GetType(typeButton))
                ' Each button setting is written first to the live button through the Friend
                ' overloads, then to the shared taskbar.
                Button_Visible(x, True) = _OLD.Button_Visible(x)
                Button_Enabled(x, True) = _OLD.Button_Enabled(x)
                Button_ToolTip(x, True) = _OLD.Button_Tooltip(x)
                Button_Icon(x, True) = _OLD.Button_Icon(x)
                VeldalinTaskbar.Button.Visible(x) = _OLD.Button_Visible(x)
                VeldalinTaskbar.Button.Enabled(x) = _OLD.Button_Enabled(x)
                VeldalinTaskbar.Button.ToolTip(x) = _OLD.Button_Tooltip(x)
                VeldalinTaskbar.Button.Icon(x) = _OLD.Button_Icon(x)
            Next

            VeldalinTaskbar.SetOverlayIcon(_OLD.OverlayIcon.Icon, _OLD.OverlayIcon.Text)

            ' Max is set before Value, and the stored status follows.
            If _OLD.Progress.Visible Then
                VeldalinTaskbar.ProgressBar.Max = _OLD.Progress.Max
                VeldalinTaskbar.ProgressBar.Value = _OLD.Progress.Value
                VeldalinTaskbar.ProgressBar.Status = _OLD.Progress.Status
            Else
                VeldalinTaskbar.ProgressBar.Max = PROGRESSBAR_MAX
                VeldalinTaskbar.ProgressBar.Value = PROGRESSBAR_MIN
                VeldalinTaskbar.ProgressBar.Status = TaskbarProgressBarState.NoProgress
            End If


        End Sub

#End Region

#Region "OLD"

        ''' <summary>
        ''' Holds the last requested state for each button, plus the overlay and progress records.
        ''' Each array has BUTTONS_MAX + 1 slots.
        ''' </summary>
        Public Class typeOLD
            Private _Button_Visible() As Boolean = New Boolean() {}
            Private _Button_Enabled() As Boolean = New Boolean() {}
            Private _Button_Tooltip() As String = New String() {}
            Private _Button_Icon() As System.Drawing.Icon = New System.Drawing.Icon() {}

            Private _OverlayIcon As typeOverlayIcon = Nothing
            Private _Progress As typeProgress = Nothing

            Public Sub New()
                Dim i As Integer
                ReDim _Button_Visible(BUTTONS_MAX)
                ReDim _Button_Enabled(BUTTONS_MAX)
                ReDim _Button_Tooltip(BUTTONS_MAX)
                ReDim _Button_Icon(BUTTONS_MAX)


                ' Buttons start hidden and enabled. Tooltips and icons stay Nothing.
                For i = 0 To BUTTONS_MAX
                    _Button_Visible(i) = False
                    _Button_Enabled(i) = True
                Next

                ' Both nested records exist from construction on, so OverlayIcon and Progress
                ' never return Nothing.
                _OverlayIcon = New typeOverlayIcon
                _Progress = New typeProgress
            End Sub

            ''' <summary>
            ''' As the default property, it lets callers write _OLD(index) for visibility.
            ''' </summary>
            Default Public Property Button_Visible(ByVal index As typeButton) As Boolean
                Get
                    Return _Button_Visible(index)
                End Get
                Set(ByVal value As Boolean)
                    _Button_Visible(index) = value
                End Set
            End Property

            Public Property Button_Enabled(ByVal index As typeButton) As Boolean
                Get
                    Return _Button_Enabled(index)
                End Get
                Set(ByVal value As Boolean)
                    _Button_Enabled(index) = value
                End Set
            End Property

            Public Property Button_Tooltip(ByVal index As typeButton) As String
                Get
                    Return _Button_Tooltip(index)
                End Get
                Set(ByVal value As String)
                    _Button_Tooltip(index) = value
                End Set
            End Property

            Public Property Button_Icon(ByVal index As typeButton) As System.Drawing.Icon
                Get
                    Return _Button_Icon(index)
                End Get
                Set(ByVal value As System.Drawing.Icon)
                    _Button_Icon(index) = value
                End Set
            End Property


            ' Overlay Icon
            Public ReadOnly Property OverlayIcon() As typeOverlayIcon
                Get
                    ' Returns the shared record itself. SetOverlayIcon changes its Icon and Text
                    ' through this reference.
                    Return _OverlayIcon
                End Get
            End Property

            Public ReadOnly Property Progress() As typeProgress
                Get
                    Return _Progress
                End Get
            End Property
        End Class

        Public Class typeOverlayIcon
            Private _icon As System.Drawing.Icon = Nothing
            ''' <summary>
            ''' Starts as an empty string. RemoveOverlayIcon sets it to Nothing.
            ''' </summary>
            Private _text As String = String.Empty

            Public Property Icon() As System.Drawing.Icon
                Get
                    Return _icon
                End Get
                Set(ByVal value As System.Drawing.Icon)
                    _icon = value
                End Set
            End Property

            Public Property Text() As String
                Get
                    Return _text
                End Get
                Set(ByVal value As String)
                    _text = value
                End Set
            End Property
        End Class

        Public Class typeProgress

            ''' <summary>
            ''' A fresh record means a 0 to 100 bar at value 0, hidden, with Normale status.
            ''' </summary>
            Private _Max As Int32 = PROGRESSBAR_MAX
            Private _Value As Int32 = PROGRESSBAR_MIN

            ''' <summary>
            ''' Each member takes its numeric value from a TaskbarProgressBarState member. Avviso
            ''' shares Paused's value.
            ''' </summary>
            Public Enum typeStatus
                Normale = TaskbarProgressBarState.Normal
                Avviso = TaskbarProgressBarState.Paused
                Errore = TaskbarProgressBarState.Error
            End Enum

            Private _Status As typeStatus = typeStatus.Normale

            Private _Visible As Boolean = False

            'Activity Indicator
            Private _activityIndicator As Boolean = False

            Public Property Max() As Int32
                Get
                    Return _Max
                End Get
                Set(ByVal value As Int32)
                    ' Negative maxima are flipped, for example -50 becomes 50. Math.Abs throws
                    ' OverflowException for Int32.MinValue. Lowering Max does not re-clamp a Value
                    ' that is already stored.
                    _Max = Math.Abs(value)
                End Set
            End Property

            Public Property Value() As Int32
                Get
                    Return _Value
                End Get
                Set(ByVal value As Int32)
                    ' The absolute value is capped at Max. With Max 100, -30 gives 30 and 250
                    ' gives 100.
                    _Value = Math.Min(Math.Abs(value), _Max)
                End Set
            End Property

            Public Property Status() As typeStatus
                Get
                    Return _Status
                End Get
                Set(ByVal value As typeStatus)
                    _Status = value
                End Set
            End Property

            Public Property Visible() As Boolean
                Get
                    Return _Visible
                End Get
                Set(ByVal value As Boolean)
                    _Visible = value
                End Set
            End Property

            'Activity Indicator
            Public Property ActivityIndicator() As Boolean
                Get
                    Return _activityIndicator
                End Get
                Set(ByVal value As Boolean)
                    If _activityIndicator <> value Then
                        _activityIndicator = value
                    End If
                End Set
            End Property

        End Class

#End Region

#Region "EventClicked"
        ''' <summary>
        ''' Carries which of the seven thumbnail buttons was clicked. TaskbarButton_Clicked builds
        ''' one per click.
        ''' </summary>
        Public Class Button_ClickedEventArgs
            Inherits EventArgs

            Private _button As typeButton

            Public Sub New(ByVal button As typeButton)
                _button = button
            End Sub

            Public ReadOnly Property Button() As typeButton
                Get
                    Return _button
                End Get
            End Property
        End Class
#End Region

    End Class

#End Region

#Region "Events Fired"

#Region "Taskbar Button"
    ''' <summary>
    ''' Raised by TaskbarButton_Clicked, with this form as sender.
    ''' </summary>
    Public Event TaskbarButton_Click(ByVal sender As Object, ByVal e As myFormTaskbar.Button_ClickedEventArgs)

    ''' <summary>
    ''' Turns a button index into a TaskbarButton_Click event on this form.
    ''' </summary>
    Friend Sub TaskbarButton_Clicked(ByVal button As myFormTaskbar.typeButton)
        RaiseEvent TaskbarButton_Click(Me, New myFormTaskbar.Button_ClickedEventArgs(button))
    End Sub

#End Region

#End Region

End Class
