' Exposes Windows taskbar features (overlay icon, progress state and value, thumbnail toolbar
' buttons) through shared members backed by one TaskbarManager. Nothing happens until Enabled is
' set to True. After that, isInitialized fetches the manager lazily and tries again on each later
' check while none was obtained, and every public call returns quietly while it is False.
' ProgressBar keeps the maximum used by each progress update, and Button sends its settings to the
' main form's taskbar object whenever myForms reports that form available.
Imports Microsoft.WindowsAPICodePack.Taskbar

<CLSCompliant(True)>
Public Class VeldalinTaskbar
  Friend Shared _windowsTaskbar As TaskbarManager = Nothing
  Private Shared _enabled As Boolean = False

  Public Shared Property Enabled() As Boolean
    Get
      Return (_enabled)
    End Get
    Set(value As Boolean)
      _enabled = value
    End Set
  End Property

  Friend Shared Sub Initialize()
    If (TaskbarManager.IsPlatformSupported) Then
      _windowsTaskbar = TaskbarManager.Instance
    End If
  End Sub

  Friend Shared ReadOnly Property isInitialized() As Boolean
    Get
      ' While disabled this returns False without touching the manager; otherwise Initialize is
      ' called on every check until a manager is obtained.
      If (Not _enabled) Then Return (False)

      If (IsNothing(_windowsTaskbar)) Then Initialize()
      If (IsNothing(_windowsTaskbar)) Then Return (False)

      Return (True)
    End Get
  End Property

  ''' <summary>
  ''' Registers seven thumbnail buttons from the form's Taskbar.Buttons in the order primo to
  ''' settimo; nothing is registered while the taskbar is disabled or unsupported.
  ''' </summary>
  Friend Shared Sub InitializeMainForm(ByVal form As myForm)
    If (Not (isInitialized)) Then Exit Sub

    _windowsTaskbar.ThumbnailToolBars.AddButtons(form.Handle, _
                                               form.Taskbar.Buttons(myForm.myFormTaskbar.typeButton.primo), _
                                               form.Taskbar.Buttons(myForm.myFormTaskbar.typeButton.secondo), _
                                               form.Taskbar.Buttons(myForm.myFormTaskbar.typeButton.terzo), _
                                               form.Taskbar.Buttons(myForm.myFormTaskbar.typeButton.quarto), _
                                               form.Taskbar.Buttons(myForm.myFormTaskbar.typeButton.quinto), _
                                               form.Taskbar.Buttons(myForm.myFormTaskbar.typeButton.sesto), _
                                               form.Taskbar.Buttons(myForm.myFormTaskbar.typeButton.settimo))
  End Sub

  Public Shared Sub SetOverlayIcon(ByVal icon As Drawing.Icon, ByVal text As String)
    If Not (isInitialized) Then Exit Sub
    _windowsTaskbar.SetOverlayIcon(icon, text)
  End Sub

#Region " ProgressBar "
  Public Class ProgressBar

    ''' <summary>
    ''' Shared by every caller and starting at 100; changing it does not redraw the progress already
    ''' shown.
    ''' </summary>
    Private Shared _Max As Integer = 100
    Public Shared WriteOnly Property Max() As Integer
      Set(value As Integer)
        _Max = Math.Abs(value)
      End Set
    End Property

    ''' <summary>
    ''' Values above Max are dropped and negative values count by their size. With Max 200, -50
    ''' shows 50 of 200, while 250 leaves the bar as it was, so set Max before Value.
    ''' </summary>
    Public Shared WriteOnly Property Value() As Integer
      Set(newValue As Integer)
        If Not (VeldalinTaskbar.isInitialized) Then Exit Property
        If (newValue > _Max) Then Exit Property

        _windowsTaskbar.SetProgressValue(Math.Min(Math.Abs(newValue), _Max), _Max)
      End Set
    End Property

    Public Shared WriteOnly Property Status() As TaskbarProgressBarState
      Set(value As TaskbarProgressBarState)
        If Not (VeldalinTaskbar.isInitialized) Then Exit Property
        _windowsTaskbar.SetProgressState(value)
      End Set
    End Property

    ''' <summary>
    ''' Indeterminate shows ongoing activity without a value; StopActivityIndicator clears the bar
    ''' by setting NoProgress.
    ''' </summary>
    Public Shared Sub StartActivityIndicator()
      If Not (VeldalinTaskbar.isInitialized) Then Exit Sub
      _windowsTaskbar.SetProgressState(TaskbarProgressBarState.Indeterminate)
    End Sub

    Public Shared Sub StopActivityIndicator()
      If Not (VeldalinTaskbar.isInitialized) Then Exit Sub
      _windowsTaskbar.SetProgressState(TaskbarProgressBarState.NoProgress)
    End Sub
  End Class
#End Region

#Region " Button "
  Public Class Button

    ''' <summary>
    ''' The Button setters ignore Enabled; they depend only on myForms.isAvailable and write to the
    ''' main form's taskbar object.
    ''' </summary>
    Friend Shared WriteOnly Property Visible(ByVal index As myForm.myFormTaskbar.typeButton) As Boolean
      Set(value As Boolean)
        If Not (myForms.isAvailable) Then Exit Property

        myForms.MainForm.Taskbar.Button_Visible(index, True) = value
      End Set
    End Property

    Friend Shared WriteOnly Property Enabled(ByVal index As myForm.myFormTaskbar.typeButton) As Boolean
      Set(value As Boolean)
        If Not (myForms.isAvailable) Then Exit Property

        myForms.MainForm.Taskbar.Button_Enabled(index, True) = value
      End Set
    End Property

    Friend Shared WriteOnly Property ToolTip(ByVal index As myForm.myFormTaskbar.typeButton) As String
      Set(value As String)
        If Not (myForms.isAvailable) Then Exit Property

        myForms.MainForm.Taskbar.Button_ToolTip(index, True) = value
      End Set
    End Property

    Friend Shared WriteOnly Property Icon(ByVal index As myForm.myFormTaskbar.typeButton) As Drawing.Icon
      Set(value As Drawing.Icon)
        If Not (myForms.isAvailable) Then Exit Property

        myForms.MainForm.Taskbar.Button_Icon(index, True) = value
      End Set
    End Property

  End Class
#End Region

#Region " JumpList "
  Public Class JumpList
  End Class
#End Region

End Class
