''' <summary>Classe Navigation bar.
''' <para>in UltraWinMisc</para>
''' </summary>
Public Class VeldalinNavigationBar
    Inherits Infragistics.Win.Misc.UltraNavigationBar

    ''' <summary>
    ''' Builds the fixed top of the tree: a root keyed "MyComputer" whose children are filled in by
    ''' InitializeLocations, plus a Desktop child whose path text is later mapped to the real
    ''' Desktop folder.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        With RootLocation
            ' InitializeLocations and Value compare the lowercased first path segment with
            ' "mycomputer", so renaming this key stops the drive list and makes Value stop
            ' returning empty for the root.
            .Key = "MyComputer"
            .DisplayText = "Risorse del computer"
            .Settings.Appearance.Image = My.Resources.monitor
            .IncludeTextInFullPath = False

            With .Locations.Add("Desktop")
                ' The lowercased first part " desktop" of a short path is matched in
                ' InitializeLocations and Value, so this text must change together with those
                ' Case labels.
                .Text = " Desktop"
                ' Only DisplayText is shown to the user; Text is what appears in the path and is
                ' matched.
                .DisplayText = "Desktop"
                .Settings.Appearance.Image = My.Resources.desktop
            End With
        End With

        PreviousLocationsSettings.DropDownButtonVisible = Infragistics.Win.DefaultableBoolean.False
    End Sub

    ''' <summary>
    ''' Refresh: the short path is read before ResetLocations drops the cached children, then
    ''' NavigateTo walks back to it so InitializeLocations lists the folders from disk again.
    ''' </summary>
    Private Sub VeldalinNavigationBar_ActionButtonClicked(ByVal sender As Object, ByVal e As Infragistics.Win.Misc.UltraWinNavigationBar.ActionButtonEventArgs) Handles MyBase.ActionButtonClicked
        Dim fullpath As String

        Select Case e.Button.Key.ToLower

            Case "btnaggiorna"
                fullpath = SelectedLocation.GetFullPath(Infragistics.Win.Misc.FullPathFormat.Short)
                RootLocation.ResetLocations(True)
                Me.NavigateTo(fullpath, True)
        End Select
    End Sub

    Private Sub VeldalinNavigationBar_InitializeLocations(ByVal sender As Object, ByVal e As Infragistics.Win.Misc.UltraWinNavigationBar.InitializeLocationsEventArgs) Handles MyBase.InitializeLocations
        Dim fullpath As String
        ' Typical values are "MyComputer", " Desktop\Foo" or "C:\Windows"; drive paths need no
        ' mapping and pass the Select unchanged.
        fullpath = e.ParentLocation.GetFullPath(Infragistics.Win.Misc.FullPathFormat.Short)
        Dim directories As IO.DirectoryInfo()
        Dim directory As IO.DirectoryInfo
        Dim drive As IO.DriveInfo

        Select Case fullpath.ToLower.Split("\"c)(0)
            Case "mycomputer"
            Case " desktop"
                ' " Desktop" is 8 characters, so Substring(8) keeps only the rest: " Desktop\Foo"
                ' becomes the Desktop folder plus "\Foo", and " Desktop" alone becomes the Desktop
                ' folder itself.
                fullpath = My.Computer.FileSystem.SpecialDirectories.Desktop & fullpath.Substring(8)
        End Select

        If IO.Directory.Exists(fullpath) Then
            ' A drive child's text is "C:", which on Windows means the current folder of that
            ' drive; adding "\" makes it the drive root.
            If Not fullpath.EndsWith("\") Then
                fullpath &= "\"
            End If
            Dim directoryInfo As New IO.DirectoryInfo(fullpath)
            ' A folder the user may not read lists no sub-folders.
            Try
                directories = directoryInfo.GetDirectories()
            Catch ex As UnauthorizedAccessException
                directories = New IO.DirectoryInfo() {}
            End Try
            For Each directory In directories
                ' Each child's key is the folder's full path and its text is the bare folder name.
                With e.ParentLocation.Locations.Add(directory.FullName, directory.Name)
                End With
            Next

        Else
            ' The root has no folder on disk, so it lands here and gets one child per drive; any
            ' other missing path gets no children.
            If fullpath.ToLower = "mycomputer" Then
                For Each drive In My.Computer.FileSystem.Drives
                    ' A Name such as "C:\" gives the text "C:"; Unknown drives are skipped, and
                    ' the remaining types without their own Case fall to Case Else.
                    If drive.Name.Length >= 2 AndAlso Not drive.DriveType = IO.DriveType.Unknown Then
                        With e.ParentLocation.Locations.Add(drive.Name.Substring(0, 2))
                            Select Case drive.DriveType
                                Case IO.DriveType.CDRom
                                    .DisplayText = "Unità CD-ROM (" & drive.Name.Substring(0, 2) & ")"
                                    .Settings.Appearance.Image = My.Resources.drive_cd
                                Case IO.DriveType.Fixed
                                    .DisplayText = "Unità locale (" & drive.Name.Substring(0, 2) & ")"
                                    .Settings.Appearance.Image = My.Resources.drive
                                Case IO.DriveType.Network
                                    .DisplayText = "Unità di rete (" & drive.Name.Substring(0, 2) & ")"
                                    .Settings.Appearance.Image = My.Resources.drive_network
                                Case IO.DriveType.Removable
                                    .DisplayText = "Unità removibile (" & drive.Name.Substring(0, 2) & ")"
                                    .Settings.Appearance.Image = My.Resources.usb_flash_drive
                                Case Else
                                    .DisplayText = "Unità sconosciuta (" & drive.Name.Substring(0, 2) & ")"
                                    .Settings.Appearance.Image = My.Resources.drive_exclamation
                            End Select
                        End With
                    End If
                Next

            End If
        End If
    End Sub

    Private Sub VeldalinNavigationBar_NavigationPathParseError(ByVal sender As Object, ByVal e As Infragistics.Win.Misc.UltraWinNavigationBar.NavigationPathParseErrorEventArgs) Handles MyBase.NavigationPathParseError
        ' The bar's own message is turned off so that only this Italian message is shown.
        e.DisplayErrorMessage = False
        Generico.MessageBox.Show("Impossibile trovare """ & e.Path & """. Verificare che il percorso sia corretto.")
    End Sub

    ''' <summary>
    ''' Gives the selected folder with a trailing "\", using the same Desktop mapping as
    ''' InitializeLocations, or an empty string for the root or a folder that no longer exists.
    ''' </summary>
    Public ReadOnly Property Value() As String
        Get
            Dim fullpath As String = SelectedLocation.GetFullPath(Infragistics.Win.Misc.FullPathFormat.Short)
            Select Case fullpath.ToLower.Split("\"c)(0)
                Case "mycomputer"
                    Return String.Empty
                Case " desktop"
                    fullpath = My.Computer.FileSystem.SpecialDirectories.Desktop & fullpath.Substring(8)
            End Select

            If Not IO.Directory.Exists(fullpath) Then
                Return String.Empty
            Else
                If Not fullpath.EndsWith("\") Then
                    fullpath &= "\"
                End If
                Return fullpath
            End If
        End Get
    End Property


    Protected Overrides Sub OnEndInit()
        MyBase.OnEndInit()

        ' The button is added only at run time, and only if it is not already present, so a button
        ' saved by the designer is not duplicated; ActionButtonClicked matches its key lowercased.
        If Me.DesignMode = False AndAlso Not ActionButtons.Exists("btnAggiorna") Then
            With ActionButtons.Add("btnAggiorna")
                .Settings.Appearance.Image = My.Resources.recurrence
            End With
        End If
    End Sub
End Class
