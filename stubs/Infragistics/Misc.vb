' Stand-in for Infragistics.Win.Misc (no registry serves it): labels, buttons, group boxes, the validator and
' the navigation bar on plain Windows Forms. Only the members SyveRen calls. The validator shows an invalid
' control's notification as an error icon carrying its text (no modal message box).
Imports Infragistics.Win

Namespace Infragistics.Win.Misc
    Public Enum GroupBoxViewStyle
        [Default]
        Office2003
        Office2007
        PaletteDeflate
    End Enum
    Public Enum FullPathFormat
        [Short]
        [Long]
    End Enum
    Public Enum ValidationTrigger
        [Default]
        OnValidating
        OnPropertyValueChanged
        Programmatic
        Manual
    End Enum
    Public Enum EmptyValueCriteria
        [Default]
        NullOrEmptyString
        NullOrEmptyStringOrWhiteSpace
        Zero
        None
    End Enum
    Public Enum ValidationStatus
        Ok
        RequiredFieldVoid
        ConditionFailed
        DataConversionFailed
    End Enum
    Public Enum NotificationAction
        [Default]
        Image
        MessageBox
    End Enum

    Public Module Resources
        Public ReadOnly Customizer As New Infragistics.Shared.ResourceCustomizer
    End Module

    Public Class UltraLabel
        Inherits Label
        Private WithEvents _appearance As New Appearance
        Public Property WrapText As Boolean = True
        Public Property StyleSetName As String = ""
        Public Property UseAppStyling As Boolean = True
        Public Property ImageSize As Size
        Public Property Appearance As Appearance
            Get
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = If(value, New Appearance)
                _appearance.ApplyTo(Me)
            End Set
        End Property
        Private Sub _appearance_Changed(sender As Object, e As EventArgs) Handles _appearance.Changed
            _appearance.ApplyTo(Me)
        End Sub
    End Class

    Public Class UltraButton
        Inherits Button
        Private WithEvents _appearance As New Appearance
        Public Property StyleSetName As String = ""
        Public Property UseAppStyling As Boolean = True
        Public Property ComponentRole As Object
        Public Property ShowFocusRect As DefaultableBoolean
        Public Property ShowOutline As DefaultableBoolean
        Public Property UseOsThemes As DefaultableBoolean
        Public Property ButtonStyle As UIElementButtonStyle
        Public Property Appearance As Appearance
            Get
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = If(value, New Appearance)
                _appearance.ApplyTo(Me)
            End Set
        End Property
        Private Sub _appearance_Changed(sender As Object, e As EventArgs) Handles _appearance.Changed
            _appearance.ApplyTo(Me)
        End Sub
    End Class

    Public Class UltraGroupBox
        Inherits GroupBox
        Implements ISupportInitialize
        Private WithEvents _content As New Appearance
        Public Property StyleSetName As String = ""
        Public Property UseAppStyling As Boolean = True
        Public Property ViewStyle As GroupBoxViewStyle
        ''' <summary>
        ''' Only ContentAreaAppearance is applied to the box in this stub. Appearance and
        ''' HeaderAppearance are kept as values, while the library uses them to style the box and
        ''' its header.
        ''' </summary>
        Public Property Appearance As New Appearance
        Public Property HeaderAppearance As New Appearance
        Public Property ContentAreaAppearance As Appearance
            Get
                Return _content
            End Get
            Set(value As Appearance)
                _content = If(value, New Appearance)
                _content.ApplyTo(Me)
            End Set
        End Property
        Private Sub _content_Changed(sender As Object, e As EventArgs) Handles _content.Changed
            _content.ApplyTo(Me)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

#Region "Validator"
    Public Class NotificationSettings
        Public Property Text As String = ""
        Public Property Caption As String = ""
        Public Property Image As Image
        Public Property Action As NotificationAction
    End Class

    Public Class ValidationGroup
        Public Property Key As String
        Public Sub New()
        End Sub
        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub
    End Class

    Public Class ValidationGroupsCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, ValidationGroup)
        Protected Overrides Function GetKeyForItem(ByVal item As ValidationGroup) As String
            Return item.Key
        End Function
        Public Function Exists(ByVal key As String) As Boolean
            Return Contains(key)
        End Function
    End Class

    ''' <summary>How one control is validated.</summary>
    <Serializable> Public Class ValidationSettings
        Inherits Infragistics.Shared.SubObjectBase
        <NonSerialized> Friend Validator As UltraValidator
        Private _groupKey As String
        Public Property IsRequired As Boolean
        Public Property Condition As ICondition
        Public Property DataType As Type
        Public Property EmptyValueCriteria As EmptyValueCriteria
        Public Property ValidationPropertyName As String
        Public Property NotificationSettings As New NotificationSettings
        ''' <summary>
        ''' ErrorAppearance is kept but never applied to an invalid control in this stub, unlike the
        ''' library, which styles the control with it while the value is invalid.
        ''' </summary>
        Public Property ErrorAppearance As New Appearance
        Public Property ValidationGroupKey As String
            Get
                Return _groupKey
            End Get
            Set(value As String)
                _groupKey = value
            End Set
        End Property
        Public Property ValidationGroup As ValidationGroup
            Get
                If Validator Is Nothing OrElse String.IsNullOrEmpty(_groupKey) OrElse Not Validator.ValidationGroups.Exists(_groupKey) Then Return Nothing
                Return Validator.ValidationGroups(_groupKey)
            End Get
            Set(value As ValidationGroup)
                _groupKey = If(value Is Nothing, Nothing, value.Key)
            End Set
        End Property
        Public ReadOnly Property UltraValidator As UltraValidator
            Get
                Return Validator
            End Get
        End Property
    End Class

    Public Class ValidationError
        Public Property Control As Control
        Public Property ValidationSettings As ValidationSettings
        Public Property Status As ValidationStatus
        Public Property Value As Object
    End Class

    Public Class Validation
        Public ReadOnly Property Errors As New List(Of ValidationError)
        Public ReadOnly Property IsValid As Boolean
            Get
                Return Errors.Count = 0
            End Get
        End Property
    End Class

    Public Class ValidateResult
        Public Property Validation As New Validation
        Public ReadOnly Property IsValid As Boolean
            Get
                Return Validation.IsValid
            End Get
        End Property
    End Class

    Public Class ValidatingEventArgs
        Inherits EventArgs
        Public Property Control As Control
        Public Property ValidationSettings As ValidationSettings
        Public Property IsValid As Boolean
        Public Property Value As Object
        Public Property Status As ValidationStatus
    End Class
    Public Delegate Sub ValidatingHandler(ByVal sender As Object, ByVal e As ValidatingEventArgs)

    ''' <summary>Validates controls by group: required value, data type and condition; Validating may change the outcome.</summary>
    Public Class UltraValidator
        Inherits Component
        Implements ISupportInitialize
        Private ReadOnly _settings As New Dictionary(Of Control, ValidationSettings)
        Private ReadOnly _errors As New ErrorProvider With {.BlinkStyle = ErrorBlinkStyle.NeverBlink}
        Public Event Validating As ValidatingHandler
        Public ReadOnly Property ValidationGroups As New ValidationGroupsCollection
        ''' <summary>
        ''' The validator-level NotificationSettings are never read in this stub. A control whose
        ''' own settings have no Text gets the built-in default texts. The library uses these
        ''' settings as the defaults for every control.
        ''' </summary>
        Public Property NotificationSettings As New NotificationSettings
        ''' <summary>
        ''' ErrorImageSize, ErrorImagePadding and MessageBoxIcon are kept only as values. The error
        ''' icon shown is the ErrorProvider's own, at its own size.
        ''' </summary>
        Public Property ErrorImageSize As New Size(16, 16)
        Public Property ErrorImagePadding As Integer
        Public Property MessageBoxIcon As MessageBoxIcon
        ''' <summary>
        ''' ValidationTrigger is only stored in this stub. Nothing validates when a control loses
        ''' focus or its value changes: checks run only when Validate is called. The library
        ''' validates on the trigger that is set.
        ''' </summary>
        Public Property ValidationTrigger As ValidationTrigger
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub
        Public Function GetValidationSettings(ByVal control As Object) As ValidationSettings
            Dim c As Control = CType(control, Control)
            If Not _settings.ContainsKey(c) Then _settings(c) = New ValidationSettings With {.Validator = Me}
            Return _settings(c)
        End Function
        Public Sub SetValidationSettings(ByVal control As Object, ByVal settings As ValidationSettings)
            Dim c As Control = CType(control, Control)
            If settings Is Nothing Then
                _settings.Remove(c)
                _errors.SetError(c, "")
            Else
                settings.Validator = Me
                _settings(c) = settings
            End If
        End Sub
        ''' <summary>The error icon text now shown beside a control ("" when none).</summary>
        Public Function GetNotificationText(ByVal control As Control) As String
            Return _errors.GetError(control)
        End Function
        ''' <summary>
        ''' showMessageBox is ignored in this stub. Failures only show as error icons beside their
        ''' controls, while the library shows a message box when it is true.
        ''' </summary>
        Public Function Validate(ByVal validationGroup As String, ByVal showMessageBox As Boolean, ByVal setFocus As Boolean) As ValidateResult
            Dim res As New ValidateResult
            For Each kv In _settings.ToList
                Dim g = kv.Value.ValidationGroup
                If g Is Nothing OrElse g.Key <> validationGroup Then Continue For
                Dim er = ValidateOne(kv.Key, kv.Value)
                If er IsNot Nothing Then res.Validation.Errors.Add(er)
            Next
            If setFocus AndAlso Not res.IsValid Then res.Validation.Errors(0).Control.Focus()
            Return res
        End Function
        Public Function Validate() As ValidateResult
            Dim res As New ValidateResult
            For Each kv In _settings.ToList
                Dim er = ValidateOne(kv.Key, kv.Value)
                If er IsNot Nothing Then res.Validation.Errors.Add(er)
            Next
            Return res
        End Function
        Private Function ValidateOne(ByVal c As Control, ByVal s As ValidationSettings) As ValidationError
            Dim propName As String = s.ValidationPropertyName
            Dim value As Object
            If String.IsNullOrEmpty(propName) Then
                ' The editor's own value: a property a derived control shadows (a date, a time span) is not what is validated.
                Dim t As Type = c.GetType
                While t IsNot Nothing AndAlso Not (t.Namespace & "").StartsWith("Infragistics") : t = t.BaseType : End While
                Dim pi = If(t Is Nothing, Nothing, t.GetProperty("Value", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly))
                value = If(pi Is Nothing, CObj(c.Text), pi.GetValue(c))
            Else
                value = CallByName(c, propName, CallType.Get)
            End If
            Dim status As ValidationStatus = ValidationStatus.Ok
            Dim empty As Boolean = value Is Nothing OrElse IsDBNull(value) OrElse (TypeOf value Is String AndAlso If(s.EmptyValueCriteria = EmptyValueCriteria.NullOrEmptyStringOrWhiteSpace, CStr(value).Trim, CStr(value)).Length = 0) _
                OrElse (s.EmptyValueCriteria = EmptyValueCriteria.Zero AndAlso IsNumeric(value) AndAlso CDec(value) = 0)
            If empty Then
                If s.IsRequired Then status = ValidationStatus.RequiredFieldVoid
            ElseIf s.DataType IsNot Nothing AndAlso Not IsConvertible(value, s.DataType) Then
                status = ValidationStatus.DataConversionFailed
            End If
            ' An empty value that is not required is valid: its condition is not asked.
            If status = ValidationStatus.Ok AndAlso Not empty AndAlso s.Condition IsNot Nothing AndAlso Not s.Condition.Matches(value, Nothing) Then status = ValidationStatus.ConditionFailed
            Dim e As New ValidatingEventArgs With {.Control = c, .ValidationSettings = s, .IsValid = (status = ValidationStatus.Ok), .Value = value, .Status = status}
            RaiseEvent Validating(Me, e)
            If e.IsValid Then
                _errors.SetError(c, "")
                Return Nothing
            End If
            If status = ValidationStatus.Ok Then status = ValidationStatus.ConditionFailed
            ' Without a text of its own the control shows the customized default for its status, else an English one.
            Dim text As String = s.NotificationSettings.Text
            If String.IsNullOrEmpty(text) Then
                Select Case status
                    Case ValidationStatus.RequiredFieldVoid
                        text = If(Resources.Customizer.GetCustomizedString("NotificationSettings_DefaultText_RequiredValueMissing"), "A value is required")
                    Case ValidationStatus.DataConversionFailed
                        text = String.Format(If(Resources.Customizer.GetCustomizedString("NotificationSettings_DefaultText_ConversionFailure"), "The value '{0}' cannot be converted to '{1}'."), value, s.DataType.Name)
                    Case Else
                        text = String.Format(If(Resources.Customizer.GetCustomizedString("NotificationSettings_DefaultText"), "The value '{0}' is not valid"), value)
                End Select
            End If
            _errors.SetError(c, text)
            Return New ValidationError With {.Control = c, .ValidationSettings = s, .Status = status, .Value = value}
        End Function
        Private Shared Function IsConvertible(ByVal value As Object, ByVal t As Type) As Boolean
            Try
                Convert.ChangeType(value, t)
                Return True
            Catch
                Return False
            End Try
        End Function
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
#End Region

#Region "Navigation bar"
    Public Class UltraNavigationBarLocationSettings
        Public Property Appearance As New Appearance
    End Class

    Public Class UltraNavigationBarLocation
        Private _text As String
        Public Property Key As String
        Public Property DisplayText As String
        Public Property IncludeTextInFullPath As Boolean = True
        Public Property Settings As New UltraNavigationBarLocationSettings
        Public Property Parent As UltraNavigationBarLocation
        Friend Bar As UltraNavigationBar
        Friend Initialized As Boolean
        Friend Asked As Boolean
        Public ReadOnly Property Locations As UltraNavigationBarLocationsCollection
        Public Sub New(ByVal bar As UltraNavigationBar, ByVal parent As UltraNavigationBarLocation, ByVal key As String)
            Me.Bar = bar
            Me.Parent = parent
            Me.Key = key
            Locations = New UltraNavigationBarLocationsCollection(Me)
        End Sub
        ''' <summary>Text used in the path; the key when not set.</summary>
        Public Property Text As String
            Get
                Return If(_text, Key)
            End Get
            Set(value As String)
                _text = value
            End Set
        End Property
        ''' <summary>Texts from the root joined by the path separator; a root left out of paths shows only when alone.</summary>
        Public Function GetFullPath(ByVal format As FullPathFormat) As String
            If Parent Is Nothing Then Return Text
            Dim parentPath As String = If(Parent.Parent Is Nothing AndAlso Not Parent.IncludeTextInFullPath, "", Parent.GetFullPath(format))
            Return If(parentPath.Length = 0, Text, parentPath & Bar.PathSeparator & Text)
        End Function
        ''' <summary>Drops the children; with recursive, their children too. They are asked for again when needed.</summary>
        Public Sub ResetLocations(ByVal recursive As Boolean)
            Locations.RemoveAll(Function(l) l.Asked)
            Initialized = False
            If recursive Then Locations.ForEach(Sub(l) l.ResetLocations(True))
        End Sub
    End Class

    Public Class UltraNavigationBarLocationsCollection
        Inherits List(Of UltraNavigationBarLocation)
        Private ReadOnly _owner As UltraNavigationBarLocation
        Public Sub New(ByVal owner As UltraNavigationBarLocation)
            _owner = owner
        End Sub
        Public Overloads Function Add(ByVal key As String) As UltraNavigationBarLocation
            Return Add(key, Nothing)
        End Function
        Public Overloads Function Add(ByVal key As String, ByVal text As String) As UltraNavigationBarLocation
            Dim l As New UltraNavigationBarLocation(_owner.Bar, _owner, key) With {.Text = text}
            l.DisplayText = l.Text
            l.Asked = _owner.Bar IsNot Nothing AndAlso _owner.Bar.Asking
            MyBase.Add(l)
            Return l
        End Function
        Public Function Exists(ByVal key As String) As Boolean
            Return Me.Any(Function(l) l.Key = key)
        End Function
    End Class

    Public Class PreviousLocationsSettings
        Public Property DropDownButtonVisible As DefaultableBoolean
    End Class

    Public Class UltraNavigationBarActionButton
        Public Property Key As String
        Public Property Settings As New UltraNavigationBarLocationSettings
    End Class

    Public Class ActionButtonsCollection
        Inherits List(Of UltraNavigationBarActionButton)
        Public Overloads Function Add(ByVal key As String) As UltraNavigationBarActionButton
            Dim b As New UltraNavigationBarActionButton With {.Key = key}
            MyBase.Add(b)
            Return b
        End Function
        Public Function Exists(ByVal key As String) As Boolean
            Return Me.Any(Function(b) b.Key = key)
        End Function
    End Class

    ''' <summary>A path of locations: a text box with the path, a list of the selected location's children and the action buttons.</summary>
    Public Class UltraNavigationBar
        Inherits UserControl
        Implements ISupportInitialize
        Private ReadOnly _path As New TextBox With {.Dock = DockStyle.Fill}
        Private ReadOnly _buttons As New FlowLayoutPanel With {.Dock = DockStyle.Right, .AutoSize = True}
        Private ReadOnly _children As New ComboBox With {.Dock = DockStyle.Right, .DropDownStyle = ComboBoxStyle.DropDownList}
        Private _selected As UltraNavigationBarLocation
        ''' <summary>True while InitializeLocations runs: the locations added then are the ones ResetLocations drops.</summary>
        Friend Asking As Boolean
        Public Event ActionButtonClicked As EventHandler(Of UltraWinNavigationBar.ActionButtonEventArgs)
        Public Event InitializeLocations As EventHandler(Of UltraWinNavigationBar.InitializeLocationsEventArgs)
        Public Event NavigationPathParseError As EventHandler(Of UltraWinNavigationBar.NavigationPathParseErrorEventArgs)
        Public Event SelectedLocationChanged As EventHandler
        Public ReadOnly Property RootLocation As UltraNavigationBarLocation
        Public ReadOnly Property ActionButtons As New ActionButtonsCollection
        Public ReadOnly Property PreviousLocationsSettings As New PreviousLocationsSettings
        Public Property PathSeparator As String = "\"
        Public Sub New()
            RootLocation = New UltraNavigationBarLocation(Me, Nothing, "Root")
            Controls.Add(_path)
            Controls.Add(_children)
            Controls.Add(_buttons)
            Height = 24
            AddHandler _path.KeyDown, Sub(s, e)
                                          If e.KeyCode = Keys.Enter Then NavigateTo(_path.Text, True)
                                      End Sub
            AddHandler _children.SelectionChangeCommitted, Sub(s, e)
                                                                 If _children.SelectedItem IsNot Nothing Then SelectedLocation = CType(_children.SelectedItem, LocationItem).Location
                                                             End Sub
        End Sub
        Public Property SelectedLocation As UltraNavigationBarLocation
            Get
                Return If(_selected, RootLocation)
            End Get
            Set(value As UltraNavigationBarLocation)
                _selected = value
                _path.Text = If(value Is Nothing, "", value.GetFullPath(FullPathFormat.Short))
                _children.Items.Clear()
                If value IsNot Nothing Then
                    For Each l In GetLocations(value)
                        _children.Items.Add(New LocationItem(l))
                    Next
                End If
                RaiseEvent SelectedLocationChanged(Me, EventArgs.Empty)
            End Set
        End Property
        ''' <summary>The children of a location, asked for through InitializeLocations the first time.</summary>
        Public Function GetLocations(ByVal parent As UltraNavigationBarLocation) As UltraNavigationBarLocationsCollection
            If Not parent.Initialized Then
                parent.Initialized = True
                Asking = True
                Try
                    RaiseEvent InitializeLocations(Me, New UltraWinNavigationBar.InitializeLocationsEventArgs(parent))
                Finally
                    Asking = False
                End Try
            End If
            Return parent.Locations
        End Function
        ''' <summary>Selects the location whose full path is given; a path that leads nowhere raises NavigationPathParseError.</summary>
        Public Function NavigateTo(ByVal path As String, ByVal raiseEvents As Boolean) As UltraNavigationBarLocation
            Dim found = Find(RootLocation, path)
            If found Is Nothing Then
                Dim e As New UltraWinNavigationBar.NavigationPathParseErrorEventArgs(path)
                If raiseEvents Then RaiseEvent NavigationPathParseError(Me, e)
                If e.DisplayErrorMessage Then MessageBox.Show(e.ErrorMessage)
                Return Nothing
            End If
            SelectedLocation = found
            Return found
        End Function
        Private Function Find(ByVal loc As UltraNavigationBarLocation, ByVal path As String) As UltraNavigationBarLocation
            Dim p As String = loc.GetFullPath(FullPathFormat.Short)
            If String.Equals(p, path, StringComparison.OrdinalIgnoreCase) Then Return loc
            If p.Length > 0 AndAlso loc.Parent IsNot Nothing AndAlso Not path.StartsWith(p & PathSeparator, StringComparison.OrdinalIgnoreCase) Then Return Nothing
            For Each c In GetLocations(loc)
                Dim f = Find(c, path)
                If f IsNot Nothing Then Return f
            Next
            Return Nothing
        End Function
        ''' <summary>Runs the action button's click as a person's click would.</summary>
        Public Sub PerformActionButtonClick(ByVal key As String)
            RaiseEvent ActionButtonClicked(Me, New UltraWinNavigationBar.ActionButtonEventArgs(ActionButtons.First(Function(b) b.Key = key)))
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        ''' <summary>
        ''' Action buttons are laid out only here. One added after EndInit gets no button in this
        ''' stub, while the library shows buttons as they are added.
        ''' </summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            OnEndInit()
            ShowActionButtons()
        End Sub
        Protected Overridable Sub OnEndInit()
        End Sub
        ''' <summary>One button per action button, added after OnEndInit so buttons added there show too.</summary>
        Private Sub ShowActionButtons()
            _buttons.Controls.Clear()
            For Each b In ActionButtons
                ' Each button shows the same fixed glyph whatever its Settings.Appearance holds,
                ' unlike the library, which draws the button from its appearance.
                Dim btn As New Button With {.Text = "↻", .Width = 24, .Tag = b.Key, .Name = b.Key}
                AddHandler btn.Click, Sub(s, e) PerformActionButtonClick(CStr(CType(s, Button).Tag))
                _buttons.Controls.Add(btn)
            Next
        End Sub
        Private Class LocationItem
            Public ReadOnly Location As UltraNavigationBarLocation
            Public Sub New(ByVal l As UltraNavigationBarLocation)
                Location = l
            End Sub
            Public Overrides Function ToString() As String
                Return Location.DisplayText
            End Function
        End Class
    End Class
#End Region
End Namespace

Namespace Infragistics.Win.Misc.UltraWinNavigationBar
    Public Class ActionButtonEventArgs
        Inherits EventArgs
        Public ReadOnly Property Button As UltraNavigationBarActionButton
        Public Sub New(ByVal button As UltraNavigationBarActionButton)
            Me.Button = button
        End Sub
    End Class
    Public Class InitializeLocationsEventArgs
        Inherits EventArgs
        Public ReadOnly Property ParentLocation As UltraNavigationBarLocation
        Public Sub New(ByVal parent As UltraNavigationBarLocation)
            ParentLocation = parent
        End Sub
    End Class
    Public Class NavigationPathParseErrorEventArgs
        Inherits EventArgs
        Public ReadOnly Property Path As String
        Public Property DisplayErrorMessage As Boolean = True
        Public Property ErrorMessage As String
        Public Sub New(ByVal path As String)
            Me.Path = path
            ErrorMessage = "Percorso non valido: " & path
        End Sub
    End Class
End Namespace
