' Stand-in for the Infragistics editors (no registry serves them): text, combo, date, option set, picture box,
' masked edit, tooltip, progress bar, activity indicator and message box on plain Windows Forms controls.
' Only the members SyveRen calls; style set names are kept as values.
Imports Infragistics.Win

Namespace Infragistics.Win
    Public Enum ToolTipImage
        [Default]
        None
        Info
        [Error]
        Warning
    End Enum
    Public Enum ButtonDisplayStyle
        [Default]
        Always
        Never
        OnMouseEnter
    End Enum
End Namespace

Namespace Infragistics.Win.UltraWinEditors
    ''' <summary>
    ''' In this stub, buttons put in ButtonsRight or ButtonsLeft are only stored: none is drawn or
    ''' can be clicked. The library's editors show them inside the edit area.
    ''' </summary>
    Public Class EditorButton
        Public Property Key As String
        Public Property Width As Integer
        Public Property Appearance As New Appearance
        Public Sub New()
        End Sub
        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub
    End Class

    Public Class EditorButtonsCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, EditorButton)
        Protected Overrides Function GetKeyForItem(ByVal item As EditorButton) As String
            Return item.Key
        End Function
        Public Function Exists(ByVal key As String) As Boolean
            Return Contains(key)
        End Function
    End Class

    ''' <summary>A text editor on a TextBox; EndInit runs OnEndInit once the designer has set its properties.</summary>
    Public Class UltraTextEditor
        Inherits TextBox
        Implements ISupportInitialize
        ''' <summary>
        ''' StyleSetName, UseAppStyling and Appearance are only stored, here and in the other
        ''' editors of this stub. None of them changes how the control looks, whereas the library
        ''' paints its editors from them.
        ''' </summary>
        Public Property StyleSetName As String = ""
        Public Property UseAppStyling As Boolean = True
        Public Property Appearance As New Appearance
        Public ReadOnly Property ButtonsRight As New EditorButtonsCollection
        Public ReadOnly Property ButtonsLeft As New EditorButtonsCollection
        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = Convert.ToString(value)
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            OnEndInit()
        End Sub
        Protected Overridable Sub OnEndInit()
        End Sub
    End Class

    ''' <summary>A drop-down list of value list items.</summary>
    Public Class UltraComboEditor
        Inherits ComboBox
        Implements ISupportInitialize
        Private _items As New ValueListItemsCollection
        Public Property StyleSetName As String = ""
        Public Property Appearance As New Appearance
        Public Property DropDownButtonDisplayStyle As ButtonDisplayStyle
        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
        End Sub
        Public Shadows ReadOnly Property Items As ValueListItemsCollection
            Get
                SyncList()
                Return _items
            End Get
        End Property
        ''' <summary>Shows the value list items in the list (call after changing Items).</summary>
        Public Sub SyncList()
            If MyBase.Items.Count = _items.Count AndAlso _items.Select(Function(i, n) MyBase.Items(n) Is i).All(Function(b) b) Then Return
            MyBase.Items.Clear()
            For Each it In _items
                MyBase.Items.Add(it)
            Next
        End Sub
        Public Property SelectedItem As ValueListItem
            Get
                Return TryCast(MyBase.SelectedItem, ValueListItem)
            End Get
            Set(value As ValueListItem)
                SyncList()
                MyBase.SelectedItem = value
            End Set
        End Property
        Public Property Value As Object
            Get
                Dim it = SelectedItem
                Return If(it Is Nothing, Nothing, it.DataValue)
            End Get
            Set(value As Object)
                SyncList()
                SelectedItem = _items.FirstOrDefault(Function(i) Object.Equals(i.DataValue, value))
            End Set
        End Property
        Public Event ValueChanged As EventHandler
        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent ValueChanged(Me, e)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A date field typed in the culture's short date order (two-digit day and month, four-digit year); Value is the date, or Nothing while the field is empty or incomplete.</summary>
    Public Class UltraDateTimeEditor
        Inherits MaskedTextBox
        Implements ISupportInitialize
        Private ReadOnly FORMATO As String = System.Text.RegularExpressions.Regex.Replace(System.Text.RegularExpressions.Regex.Replace(System.Text.RegularExpressions.Regex.Replace(Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern, "d+", "dd"), "M+", "MM"), "y+", "yyyy")
        ''' <summary>
        ''' DropDownButtonDisplayStyle is only stored, and this stub has no drop-down calendar at
        ''' all. The library's date editor opens a calendar from its drop-down button.
        ''' </summary>
        Public Property DropDownButtonDisplayStyle As ButtonDisplayStyle
        Public Property StyleSetName As String = ""
        Public Property Appearance As New Appearance
        Public Property MinDate As Date = Date.MinValue
        Public Event ValueChanged As EventHandler
        Public Sub New()
            Mask = System.Text.RegularExpressions.Regex.Replace(FORMATO, "[dMy]", "0")
            PromptChar = "_"c
        End Sub
        Public Property Value As Object
            Get
                Dim d As Date
                If MaskCompleted AndAlso Date.TryParseExact(MyBase.Text, FORMATO, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, d) AndAlso d >= MinDate Then Return d
                Return Nothing
            End Get
            Set(value As Object)
                MyBase.Text = If(value Is Nothing OrElse IsDBNull(value), "", CDate(value).ToString(FORMATO, Globalization.CultureInfo.CurrentCulture))
            End Set
        End Property
        Public Property DateTime As Date
            Get
                Return If(Value, Date.MinValue)
            End Get
            Set(value As Date)
                Me.Value = value
            End Set
        End Property
        ''' <summary>The date as typed, "" while no digit is typed.</summary>
        Public Overrides Property Text As String
            Get
                Return If(MaskedTextProvider.AssignedEditPositionCount = 0, "", MyBase.Text)
            End Get
            Set(value As String)
                MyBase.Text = value
            End Set
        End Property
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent ValueChanged(Me, e)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A row of radio buttons, one per item; Value is the checked item's DataValue.</summary>
    Public Class UltraOptionSet
        Inherits FlowLayoutPanel
        Implements ISupportInitialize
        Private _checked As ValueListItem
        Private _pendingIndex As Integer = -1
        ''' <summary>
        ''' ItemSpacingVertical is ignored in this stub, and the radio buttons simply flow in the
        ''' panel. In the library this property sets the spacing between items.
        ''' </summary>
        Public Property ItemSpacingVertical As Integer
        Public Property StyleSetName As String = ""
        Public Property Appearance As New Appearance
        Public ReadOnly Property Items As New ValueListItemsCollection
        Public Event ValueChanged As EventHandler
        Public Property CheckedItem As ValueListItem
            Get
                Return _checked
            End Get
            Set(value As ValueListItem)
                _checked = value
                For Each rb As RadioButton In Controls
                    rb.Checked = rb.Tag Is value
                Next
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property
        ''' <summary>Set before the items exist, it is applied when they are made.</summary>
        Public Property CheckedIndex As Integer
            Get
                Return If(_checked Is Nothing, -1, Items.IndexOf(_checked))
            End Get
            Set(value As Integer)
                If value >= Items.Count Then
                    _pendingIndex = value
                Else
                    CheckedItem = If(value < 0, Nothing, Items(value))
                End If
            End Set
        End Property
        Public Property Value As Object
            Get
                Return If(_checked Is Nothing, Nothing, _checked.DataValue)
            End Get
            Set(value As Object)
                CheckedItem = Items.FirstOrDefault(Function(i) Object.Equals(i.DataValue, value))
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        ''' <summary>Makes the radio buttons for the items.</summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ' The radio buttons exist only after EndInit. Items added later, or filled from code
            ' without a BeginInit/EndInit pair, show nothing until EndInit runs again, whereas the
            ' library shows items as soon as they are added.
            If _pendingIndex >= 0 AndAlso _pendingIndex < Items.Count Then _checked = Items(_pendingIndex)
            _pendingIndex = -1
            Controls.Clear()
            For Each it In Items
                Dim rb As New RadioButton With {.Text = it.DisplayText, .Tag = it, .AutoSize = True, .Checked = it Is _checked}
                AddHandler rb.CheckedChanged, Sub(s, e)
                                                  If CType(s, RadioButton).Checked AndAlso _checked IsNot CType(s, RadioButton).Tag Then CheckedItem = CType(CType(s, RadioButton).Tag, ValueListItem)
                                              End Sub
                Controls.Add(rb)
            Next
        End Sub
    End Class

    Public Class UltraPictureBox
        Inherits PictureBox
        ''' <summary>
        ''' BorderStyle, BorderShadowColor, ScaleImage and UseOsThemes are only stored in this stub.
        ''' The image is drawn with the PictureBox's own settings.
        ''' </summary>
        Public Shadows Property BorderStyle As UIElementBorderStyle
        Public Property Appearance As New Appearance
        Public Property BorderShadowColor As Color
        Public Property ScaleImage As ScaleImage
        Public Property UseAppStyling As Boolean
        Public Property UseOsThemes As DefaultableBoolean
        ''' <summary>
        ''' In this stub DefaultImage simply sets Image, so setting Image afterwards replaces it. In
        ''' the library it is a separate image, shown while Image is empty.
        ''' </summary>
        Public Property DefaultImage As Image
            Get
                Return Image
            End Get
            Set(value As Image)
                Image = value
            End Set
        End Property
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinMaskedEdit
    Public Enum EditAsType
        UseSpecifiedMask
        [String]
        [Date]
    End Enum

    ''' <summary>
    ''' A masked editor on a MaskedTextBox. InputMask takes the library's mask characters (9 digit, ? letter,
    ''' a letter or digit, &gt; upper case, dd/MM/yyyy a date, . itself in any culture); Text gives the literals
    ''' and the characters typed (no prompts), the accessible Value the whole display with its prompt characters.
    ''' </summary>
    Public Class UltraMaskedEdit
        Inherits MaskedTextBox
        Public Property StyleSetName As String = ""
        Public Property Appearance As New Appearance
        Private _inputMask As String = ""
        Private _setting As Boolean
        ''' <summary>
        ''' EditAs, MinValue and MaxValue are only stored in this stub, so a date outside the bounds
        ''' is accepted. The library's masked editor enforces the bounds.
        ''' </summary>
        Public Property EditAs As EditAsType
        ''' <summary>Bounds for a date mask.</summary>
        Public Property MinValue As Object = Date.MinValue
        Public Property MaxValue As Object = Date.MaxValue
        Public Sub New()
            PromptChar = "_"c
            TextMaskFormat = MaskFormat.IncludeLiterals
            CutCopyMaskFormat = MaskFormat.IncludeLiterals
        End Sub
        Public Property InputMask As String
            Get
                Return _inputMask
            End Get
            Set(value As String)
                _inputMask = value
                Dim m As String = value.Replace("dd", "00").Replace("MM", "00").Replace("yyyy", "0000").Replace("9", "0").Replace("?", "L").Replace("a", "A").Replace(".", "\.")
                If Mask <> m Then Mask = m ' Mono clears the text on any Mask set, even to the same mask
            End Set
        End Property
        ''' <summary>Literals and typed characters, prompts left out; "" when nothing is typed and the mask starts with an input position.</summary>
        Public Overrides Property Text As String
            Get
                If _setting OrElse String.IsNullOrEmpty(Mask) Then Return MyBase.Text
                Dim p = MaskedTextProvider
                Dim d As String = p.ToDisplayString
                Dim sb As New System.Text.StringBuilder
                For i = 0 To d.Length - 1
                    If Not (p.IsEditPosition(i) AndAlso d(i) = PromptChar) Then sb.Append(d(i))
                Next
                If p.IsEditPosition(0) AndAlso Not sb.ToString.Any(AddressOf Char.IsLetterOrDigit) AndAlso Not _inputMask.Contains(".") Then Return ""
                Return sb.ToString
            End Get
            Set(value As String)
                ' While the base sets the text it compares it with Text: it must see its own, or it keeps the old display.
                _setting = True
                Try
                    MyBase.Text = value
                Finally
                    _setting = False
                End Try
            End Set
        End Property
        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = Convert.ToString(value)
            End Set
        End Property
        Private Shared ReadOnly KeyPressKey As Object = If(Type.GetType("Mono.Runtime") Is Nothing, Nothing, GetType(Control).GetField("KeyPressEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing))
        ''' <summary>Mono's MaskedTextBox takes a typed character without raising KeyPress: raise it first, so a handler can change or refuse the key.</summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If KeyPressKey IsNot Nothing Then
                Dim h = TryCast(Events(KeyPressKey), KeyPressEventHandler)
                If h IsNot Nothing Then h(Me, e)
                If e.Handled Then Return
            End If
            ' The base then compares the new display with Text: it must see its own, or a filled mask keeps its last prompt.
            _setting = True
            Try
                MyBase.OnKeyPress(e)
            Finally
                _setting = False
            End Try
        End Sub
        Private Shared ReadOnly KeyDownKey As Object = If(Type.GetType("Mono.Runtime") Is Nothing, Nothing, GetType(Control).GetField("KeyDownEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing))
        ''' <summary>Mono's MaskedTextBox deletes on Delete without raising KeyDown: raise it first, so a handler can take the key.</summary>
        Protected Overrides Function ProcessKeyMessage(ByRef m As Message) As Boolean
            If KeyDownKey IsNot Nothing AndAlso m.Msg = &H100 AndAlso CType(m.WParam.ToInt32, Keys) = Keys.Delete Then
                Dim h = TryCast(Events(KeyDownKey), KeyEventHandler)
                Dim e As New KeyEventArgs(Keys.Delete Or ModifierKeys)
                If h IsNot Nothing Then h(Me, e)
                If e.Handled Then Return True
            End If
            Return MyBase.ProcessKeyMessage(m)
        End Function
        Protected Overrides Function CreateAccessibilityInstance() As AccessibleObject
            Return New DisplayAccessibleObject(Me)
        End Function
        ''' <summary>The display text with prompt characters, read and written as a whole.</summary>
        Private Class DisplayAccessibleObject
            Inherits ControlAccessibleObject
            Private ReadOnly _owner As UltraMaskedEdit
            Public Sub New(ByVal owner As UltraMaskedEdit)
                MyBase.New(owner)
                _owner = owner
            End Sub
            Public Overrides Property Value As String
                Get
                    If _owner.MaskedTextProvider Is Nothing Then Return _owner.Text
                    Return _owner.MaskedTextProvider.ToDisplayString
                End Get
                Set(value As String)
                    _owner.SetDisplay(value)
                End Set
            End Property
        End Class
        Private Sub SetDisplay(ByVal display As String)
            MyBase.Text = display.Replace(PromptChar, " "c)
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinToolTip
    Public Class UltraToolTipInfo
        Public Property ToolTipText As String
        Public Property ToolTipTitle As String
        Public Property ToolTipImage As ToolTipImage
        ''' <summary>
        ''' This stub ignores Enabled and ToolTipImage: the tip shows even when Enabled is False,
        ''' and it has no icon. In the library a disabled tooltip is not shown.
        ''' </summary>
        Public Property Enabled As DefaultableBoolean
        Public Sub New()
        End Sub
        Public Sub New(ByVal text As String, ByVal image As ToolTipImage, ByVal title As String, ByVal enabled As DefaultableBoolean)
            ToolTipText = text
            ToolTipImage = image
            ToolTipTitle = title
            Me.Enabled = enabled
        End Sub
    End Class

    ''' <summary>Keeps a tooltip per control and shows it through a plain ToolTip.</summary>
    Public Class UltraToolTipManager
        Inherits Component
        Private ReadOnly _tips As New Dictionary(Of Control, UltraToolTipInfo)
        Private ReadOnly _tt As New ToolTip
        ''' <summary>
        ''' ContainingControl is only stored in this stub. Each tooltip is shown on MouseHover of
        ''' the control it was registered for.
        ''' </summary>
        Public Property ContainingControl As Control
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub
        Public Function GetUltraToolTip(ByVal control As Control) As UltraToolTipInfo
            If Not _tips.ContainsKey(control) Then
                _tips(control) = New UltraToolTipInfo
                AddHandler control.MouseHover, Sub(s, e)
                                                   Dim i = _tips(control)
                                                   _tt.ToolTipTitle = If(i.ToolTipTitle, "")
                                                   _tt.SetToolTip(control, i.ToolTipText)
                                               End Sub
            End If
            Return _tips(control)
        End Function
        Public Sub SetUltraToolTip(ByVal control As Control, ByVal info As UltraToolTipInfo)
            GetUltraToolTip(control)
            _tips(control) = info
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraWinProgressBar
    Public Class UltraProgressBar
        Inherits ProgressBar
        Public Property StyleSetName As String = ""
        Public Property Appearance As New Appearance
        Public Property FillAppearance As New Appearance
        Public Property UseAppStyling As Boolean = True
        ''' <summary>
        ''' TextVisible is only stored in this stub, and the plain ProgressBar draws no text. The
        ''' library's progress bar can show its value as text.
        ''' </summary>
        Public Property TextVisible As Boolean
        Public Property Minimum As Integer
            Get
                Return MyBase.Minimum
            End Get
            Set(value As Integer)
                MyBase.Minimum = value
            End Set
        End Property
    End Class
End Namespace

Namespace Infragistics.Win.UltraActivityIndicator
    Public Enum MarqueeAnimationStyle
        Continuous
        BounceBack
    End Enum
    Public Enum ActivityIndicatorViewStyle
        [Default]
        Aero
        Standard
    End Enum
    ''' <summary>A marquee progress bar that runs between Start and Stop.</summary>
    Public Class UltraActivityIndicator
        Inherits ProgressBar
        Public Property StyleSetName As String = ""
        Public Property MarqueeAnimationStyle As MarqueeAnimationStyle
        Public Property MarqueeMarkerWidth As Integer = 40
        Public Property AnimationSpeed As Integer = 50
        Public Property ViewStyle As ActivityIndicatorViewStyle
        ''' <summary>
        ''' In this stub, setting AnimationEnabled neither starts nor stops the marquee; only Start
        ''' and Stop switch the bar's style. This stub also ignores Start's reset argument,
        ''' MarqueeMarkerWidth, ViewStyle and MarqueeAnimationStyle.
        ''' </summary>
        Public Property AnimationEnabled As Boolean
        Public Sub Start(ByVal reset As Boolean)
            Style = ProgressBarStyle.Marquee
            MarqueeAnimationSpeed = AnimationSpeed
            AnimationEnabled = True
        End Sub
        Public Sub [Stop]()
            Style = ProgressBarStyle.Blocks
            AnimationEnabled = False
        End Sub
    End Class
End Namespace

Namespace Infragistics.Win.UltraMessageBox
    Public Enum MessageBoxStyle
        [Default]
        Standard
        Vista
    End Enum

    Public Class UltraMessageBoxInfo
        Public Property Caption As String
        Public Property Text As String
        Public Property TextFormatted As String
        Public Property Buttons As MessageBoxButtons
        Public Property Icon As MessageBoxIcon
        Public Property DefaultButton As MessageBoxDefaultButton
        Public Property Owner As IWin32Window
    End Class

    ''' <summary>Shows a message box as a modal form with the text, caption, icon and buttons, and returns the button pressed.</summary>
    Public Class UltraMessageBoxManager
        Inherits Component
        ''' <summary>
        ''' Style, UseOsThemes, ButtonAlignment and EnableSounds are only stored in this stub.
        ''' HelpButtonClicked, MouseEnterElement and MouseLeaveElement are never raised.
        ''' </summary>
        Public Property Style As MessageBoxStyle
        Public Property UseOsThemes As DefaultableBoolean
        Public Property ButtonAlignment As HAlign
        Public Property EnableSounds As DefaultableBoolean
        Public Event HelpButtonClicked As EventHandler
        Public Event MouseEnterElement As UIElementEventHandler
        Public Event MouseLeaveElement As UIElementEventHandler

        Public Function ShowMessageBox(ByVal info As UltraMessageBoxInfo) As DialogResult
            Dim text As String = If(info.TextFormatted, info.Text)
            ' Only the line breaks and the decoded entities of formatted text take effect in this
            ' stub. Any other tag stays in the label as literal text, whereas the library renders
            ' the formatting.
            If info.TextFormatted IsNot Nothing Then text = Net.WebUtility.HtmlDecode(text.Replace(vbCr, "").Replace("<br/>", vbCrLf)) ' formatted text: a line break only where <br/> is
            Using f As New Form With {.Text = info.Caption, .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterParent,
                                      .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
                Dim layout As New TableLayoutPanel With {.AutoSize = True, .ColumnCount = 2, .Padding = New Padding(10)}
                Dim ico As Icon = IconFor(info.Icon)
                If ico IsNot Nothing Then layout.Controls.Add(New PictureBox With {.Image = ico.ToBitmap, .Size = New Size(32, 32), .Name = "Icon"}, 0, 0)
                layout.Controls.Add(New Label With {.Text = text, .AutoSize = True, .MaximumSize = New Size(500, 0), .Name = "Text"}, 1, 0)
                Dim bar As New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.LeftToRight}
                Dim results = ResultsFor(info.Buttons)
                For i = 0 To results.Length - 1
                    Dim b As New Button With {.Text = results(i).ToString, .DialogResult = results(i), .Name = results(i).ToString}
                    bar.Controls.Add(b)
                    If i = CInt(info.DefaultButton) \ 256 Then f.AcceptButton = b
                Next
                If results.Contains(DialogResult.Cancel) Then f.CancelButton = CType(bar.Controls(Array.IndexOf(results, DialogResult.Cancel)), Button)
                layout.Controls.Add(bar, 1, 1)
                f.Controls.Add(layout)
                Return f.ShowDialog(info.Owner)
            End Using
        End Function
        Private Shared Function IconFor(ByVal icon As MessageBoxIcon) As Icon
            Select Case icon
                Case MessageBoxIcon.Error : Return SystemIcons.Error
                Case MessageBoxIcon.Exclamation : Return SystemIcons.Exclamation
                Case MessageBoxIcon.Information : Return SystemIcons.Information
                Case MessageBoxIcon.Question : Return SystemIcons.Question
                Case Else : Return Nothing
            End Select
        End Function
        Private Shared Function ResultsFor(ByVal buttons As MessageBoxButtons) As DialogResult()
            Select Case buttons
                Case MessageBoxButtons.OKCancel : Return {DialogResult.OK, DialogResult.Cancel}
                Case MessageBoxButtons.YesNo : Return {DialogResult.Yes, DialogResult.No}
                Case MessageBoxButtons.YesNoCancel : Return {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
                Case MessageBoxButtons.RetryCancel : Return {DialogResult.Retry, DialogResult.Cancel}
                Case MessageBoxButtons.AbortRetryIgnore : Return {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
                Case Else : Return {DialogResult.OK}
            End Select
        End Function
    End Class
End Namespace
