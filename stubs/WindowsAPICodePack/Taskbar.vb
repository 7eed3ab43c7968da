' Stand-in for the Windows API Code Pack taskbar: only the members SyveRen calls. It keeps what it
' is told (buttons, overlay icon, progress) so a caller can read it back, and a button can be clicked.
Namespace Microsoft.WindowsAPICodePack.Taskbar

    Public Enum TaskbarProgressBarState
        NoProgress = 0
        Indeterminate = 1
        Normal = 2
        [Error] = 4
        Paused = 8
    End Enum

    Public Class TaskbarManager
        Private Shared _instance As TaskbarManager

        Public Shared ReadOnly Property IsPlatformSupported As Boolean
            Get
                ' This stub always gives True, unlike the Windows API Code Pack, which gives true
                ' only when running on Windows 7 or later.
                Return True
            End Get
        End Property

        Public Shared ReadOnly Property Instance As TaskbarManager
            Get
                If _instance Is Nothing Then _instance = New TaskbarManager
                Return _instance
            End Get
        End Property

        Public ReadOnly Property ThumbnailToolBars As New ThumbnailToolBarManager
        Public ReadOnly Property OverlayIcon As Icon
        Public ReadOnly Property OverlayText As String
        Public ReadOnly Property ProgressValue As Integer
        Public ReadOnly Property ProgressMaximum As Integer
        Public ReadOnly Property ProgressState As TaskbarProgressBarState = TaskbarProgressBarState.NoProgress

        Public Sub SetOverlayIcon(icon As Icon, accessibilityText As String)
            _OverlayIcon = icon
            _OverlayText = accessibilityText
        End Sub

        Public Sub SetProgressValue(currentValue As Integer, maximumValue As Integer)
            _ProgressValue = currentValue
            _ProgressMaximum = maximumValue
            If _ProgressState = TaskbarProgressBarState.NoProgress OrElse _ProgressState = TaskbarProgressBarState.Indeterminate Then _ProgressState = TaskbarProgressBarState.Normal
        End Sub

        Public Sub SetProgressState(state As TaskbarProgressBarState)
            _ProgressState = state
        End Sub
    End Class

    Public Class ThumbnailToolBarManager
        Private ReadOnly _buttons As New Dictionary(Of IntPtr, ThumbnailToolBarButton())

        Public Sub AddButtons(windowHandle As IntPtr, ParamArray buttons As ThumbnailToolBarButton())
            If _buttons.ContainsKey(windowHandle) Then Throw New InvalidOperationException("The window already has its thumbnail buttons.")
            _buttons(windowHandle) = buttons
        End Sub

        ''' <summary>The buttons added for a window (an empty array when none were).</summary>
        Public Function Buttons(windowHandle As IntPtr) As ThumbnailToolBarButton()
            If _buttons.ContainsKey(windowHandle) Then Return _buttons(windowHandle)
            Return New ThumbnailToolBarButton() {}
        End Function
    End Class

    Public Class ThumbnailToolBarButton
        Public Event Click As EventHandler

        Public Sub New(icon As Icon, tooltip As String)
            Me.Icon = icon
            Me.Tooltip = tooltip
        End Sub

        Public Property Icon As Icon
        Public Property Tooltip As String
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True

        ''' <summary>What a click on the thumbnail button does: a hidden or disabled button does nothing.</summary>
        Public Sub PerformClick()
            If Visible AndAlso Enabled Then RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class JumpList
        Public ReadOnly Property UserTasks As New List(Of Object)

        Public Shared Function CreateJumpList() As JumpList
            Return New JumpList
        End Function

        Public Sub ClearAllUserTasks()
            UserTasks.Clear()
        End Sub
    End Class

End Namespace
