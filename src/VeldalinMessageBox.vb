' Wraps an Infragistics UltraMessageBoxManager, set to the Vista style without OS themes, behind a
' family of Show overloads shaped like MessageBox.Show. Each shorter overload fills in what it
' lacks and passes the call on until the six-argument Show builds an UltraMessageBoxInfo. The
' missing pieces are filled with no owner form, the caption Avviso:, an icon picked from the
' buttons by IconDefault, and the first button as default. That final Show raises
' BeforeMessageBoxShow, which may cancel the box, then shows it and raises AfterMessageBoxShown
' with the same info. The manager's help-button and mouse-element events are relayed as events of
' this class.
Imports Infragistics.Win.UltraMessageBox

Public Class VeldalinMessageBox
  Private WithEvents UltraMessageBoxManager1 As UltraMessageBoxManager

  Private Const CAPTION_DEFAULT As String = "Avviso:"
  Private Const BUTTON_DEFAULT As MessageBoxButtons = MessageBoxButtons.OK

  ''' <summary>
  ''' These values match those of System.Windows.Forms.MessageBoxIcon, which the final Show relies
  ''' on when it casts this enum to that one; changing a value changes the icon shown.
  ''' </summary>
  Public Enum MessageBoxIcon As Integer
    [Error] = 16
    Exclamation = 48
    Information = 64
    Question = 32
    None = 0
  End Enum

  ''' <summary>
  ''' If a handler sets Cancel to True the box never appears; Show returns DialogResult.None and
  ''' AfterMessageBoxShown is not raised.
  ''' </summary>
  Public Class BeforeMessageBoxShowEventArgs
    Inherits AfterMessageBoxShowEventArgs

    Private _cancel As Boolean = False

    Public Overloads Property Cancel() As Boolean
      Get
        Return (_cancel)
      End Get
      Set(ByVal Value As Boolean)
        _cancel = Value
      End Set
    End Property

    Public Sub New(ByVal mex As UltraMessageBoxInfo)
      MyBase.New(mex)
    End Sub
  End Class

  ''' <summary>
  ''' Base of the cancelable args; it exposes only the UltraMessageBoxInfo that Show built.
  ''' </summary>
  Public Class AfterMessageBoxShowEventArgs
    Inherits EventArgs

    Private _mex As UltraMessageBoxInfo = Nothing

    Public Sub New(ByVal mex As UltraMessageBoxInfo)
      _mex = mex
    End Sub

    Public ReadOnly Property MessageBoxInfo() As UltraMessageBoxInfo
      Get
        Return (_mex)
      End Get
    End Property
  End Class

  Public Sub New()
    InitializeComponent()
  End Sub

  Private Sub InitializeComponent()
    UltraMessageBoxManager1 = New UltraMessageBoxManager

    With UltraMessageBoxManager1
      .Style = MessageBoxStyle.Vista
      .UseOsThemes = Infragistics.Win.DefaultableBoolean.False
    End With
  End Sub

  Public Property ButtonAlignment() As Infragistics.Win.HAlign
    Get
      Return (UltraMessageBoxManager1.ButtonAlignment)
    End Get
    Set(ByVal value As Infragistics.Win.HAlign)
      UltraMessageBoxManager1.ButtonAlignment = value
    End Set
  End Property

  Public Property EnableSounds() As Boolean
    Get
      ' Reports True only when the manager holds DefaultableBoolean.True, so a Default value reads
      ' as False; the setter always writes an explicit True or False.
      Return (UltraMessageBoxManager1.EnableSounds = Infragistics.Win.DefaultableBoolean.True)
    End Get
    Set(ByVal Value As Boolean)
      UltraMessageBoxManager1.EnableSounds = If(Value, Infragistics.Win.DefaultableBoolean.True, Infragistics.Win.DefaultableBoolean.False)
    End Set
  End Property

#Region " Show "
  ''' <summary>
  ''' Overloads without a form pass Nothing typed as Form, because a bare Nothing would match both
  ''' the String-first and the Form-first overloads; the final Show then leaves Owner unset.
  ''' </summary>
  Public Overloads Sub [Show](ByVal text As String)
    [Show](CType(Nothing, Form), text)
  End Sub
  Public Overloads Sub [Show](ByVal text As String, ByVal icon As MessageBoxIcon)
    [Show](CType(Nothing, Form), text, MessageBoxButtons.OK, icon)
  End Sub
  ''' <summary>
  ''' Without an icon, IconDefault picks one from the buttons (YesNo gets Question, for example);
  ''' without a default button, Button1 is used.
  ''' </summary>
  Public Overloads Function [Show](ByVal text As String, ByVal button As MessageBoxButtons) As DialogResult
    Return ([Show](CType(Nothing, Form), text, button, IconDefault(button), MessageBoxDefaultButton.Button1))
  End Function
  Public Overloads Function [Show](ByVal text As String, ByVal button As MessageBoxButtons, _
                                   ByVal icon As MessageBoxIcon) As DialogResult
    Return ([Show](CType(Nothing, Form), text, button, icon, MessageBoxDefaultButton.Button1))
  End Function
  Public Overloads Function [Show](ByVal text As String, ByVal button As MessageBoxButtons, _
                                   ByVal icon As MessageBoxIcon, ByVal DefaultButton As MessageBoxDefaultButton) As DialogResult
    Return ([Show](CType(Nothing, Form), text, CAPTION_DEFAULT, button, icon, DefaultButton))
  End Function


  ''' <summary>
  ''' Sub overloads throw away the DialogResult, which suits boxes that offer only OK.
  ''' </summary>
  Public Overloads Sub [Show](ByVal text As String, ByVal caption As String)
    [Show](CType(Nothing, Form), text, caption, MessageBoxButtons.OK)
  End Sub
  Public Overloads Sub [Show](ByVal text As String, ByVal caption As String, _
                              ByVal icon As MessageBoxIcon)
    [Show](CType(Nothing, Form), text, caption, MessageBoxButtons.OK, icon)
  End Sub
  Public Overloads Function [Show](ByVal text As String, ByVal caption As String, _
                                   ByVal button As MessageBoxButtons) As DialogResult
    Return ([Show](CType(Nothing, Form), text, caption, button, IconDefault(button), MessageBoxDefaultButton.Button1))
  End Function
  Public Overloads Function [Show](ByVal text As String, ByVal caption As String, _
                                   ByVal button As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
    Return ([Show](CType(Nothing, Form), text, caption, button, icon, MessageBoxDefaultButton.Button1))
  End Function
  Public Overloads Function [Show](ByVal text As String, ByVal caption As String, _
                                   ByVal button As MessageBoxButtons, ByVal icon As MessageBoxIcon, _
                                   ByVal DefaultButton As MessageBoxDefaultButton) As DialogResult
    Return ([Show](CType(Nothing, Form), text, caption, button, icon, DefaultButton))
  End Function

  Public Overloads Sub [Show](ByVal parentForm As Form, ByVal text As String)
    [Show](parentForm, text, MessageBoxButtons.OK)
  End Sub
  Public Overloads Sub [Show](ByVal parentForm As Form, ByVal text As String, _
                              ByVal icon As MessageBoxIcon)
    [Show](parentForm, text, MessageBoxButtons.OK, icon)
  End Sub
  Public Overloads Function [Show](ByVal parentForm As Form, ByVal text As String, _
                                   ByVal button As MessageBoxButtons) As DialogResult
    Return ([Show](parentForm, text, button, IconDefault(button), MessageBoxDefaultButton.Button1))
  End Function
  Public Overloads Function [Show](ByVal parentForm As Form, ByVal text As String, _
                                   ByVal button As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
    Return ([Show](parentForm, text, button, icon, MessageBoxDefaultButton.Button1))
  End Function
  Public Overloads Function [Show](ByVal parentForm As Form, ByVal text As String, _
                                   ByVal button As MessageBoxButtons, ByVal icon As MessageBoxIcon, _
                                   ByVal DefaultButton As MessageBoxDefaultButton) As DialogResult
    Return ([Show](parentForm, text, CAPTION_DEFAULT, button, icon, DefaultButton))
  End Function

  Public Overloads Sub [Show](ByVal parentForm As Form, ByVal text As String, ByVal caption As String)
    [Show](parentForm, text, caption, MessageBoxButtons.OK)
  End Sub
  Public Overloads Sub [Show](ByVal parentForm As Form, ByVal text As String, ByVal caption As String, _
                              ByVal icon As MessageBoxIcon)
    [Show](parentForm, text, caption, MessageBoxButtons.OK, icon)
  End Sub
  Public Overloads Function [Show](ByVal parentForm As Form, ByVal text As String, ByVal caption As String, _
                                   ByVal button As MessageBoxButtons) As DialogResult
    Return ([Show](parentForm, text, caption, button, IconDefault(button), MessageBoxDefaultButton.Button1))
  End Function
  Public Overloads Function [Show](ByVal parentForm As Form, ByVal text As String, ByVal caption As String, _
                                   ByVal button As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
    Return ([Show](parentForm, text, caption, button, icon, MessageBoxDefaultButton.Button1))
  End Function
  ''' <summary>
  ''' Every other overload ends up here; this is the only one that builds, announces and shows the
  ''' box.
  ''' </summary>
  Public Overloads Function [Show](ByVal parentForm As Form, ByVal text As String, ByVal caption As String, _
                                   ByVal button As MessageBoxButtons, ByVal icon As MessageBoxIcon, _
                                   ByVal DefaultButton As MessageBoxDefaultButton) As DialogResult

    ' Matches of the VBCRLF pattern become <br/> and every & becomes &amp;, because the text goes
    ' to TextFormatted and is read as markup there; for example "A & B" is sent as "A &amp; B".
    text = Stringhe._Stringhe.RegularExpression(Stringhe._Stringhe.typeRegularExpression.VBCRLF).Replace(text, "<br/>")
    text = text.Replace("&", "&amp;")

    Dim msgInfo As New UltraMessageBoxInfo
    With msgInfo
      .Caption = caption
      .TextFormatted = text
      .Buttons = button
      .Icon = CType(icon, System.Windows.Forms.MessageBoxIcon)
      .DefaultButton = DefaultButton

      ' When parentForm is Nothing, Owner keeps whatever default the info object has.
      If Not IsNothing(parentForm) Then .Owner = parentForm
    End With

    ' Before handlers get the very msgInfo that is shown next, so changes they make to caption,
    ' text or buttons take effect.
    Dim mexArgs As New BeforeMessageBoxShowEventArgs(msgInfo)
    RaiseEvent BeforeMessageBoxShow(mexArgs)

    ' When the box is cancelled the caller gets None rather than OK, Yes or any other button
    ' result.
    If mexArgs.Cancel Then
      Return (DialogResult.None)
    End If

    ' The manager displays the box and returns the button the user chose.
    Dim returnValue As DialogResult = UltraMessageBoxManager1.ShowMessageBox(msgInfo)

    ' The new args object wraps the same msgInfo, so these handlers also see anything the Before
    ' handlers changed.
    RaiseEvent AfterMessageBoxShown(New AfterMessageBoxShowEventArgs(msgInfo))

    Return (returnValue)
  End Function

  ''' <summary>
  ''' Any MessageBoxButtons value outside the six listed falls through to None.
  ''' </summary>
  Private Function IconDefault(ByVal button As MessageBoxButtons) As MessageBoxIcon
    Select Case button
      Case MessageBoxButtons.OK, MessageBoxButtons.OKCancel
        Return (MessageBoxIcon.Information)
      Case MessageBoxButtons.YesNo, MessageBoxButtons.YesNoCancel
        Return (MessageBoxIcon.Question)
      Case MessageBoxButtons.AbortRetryIgnore, MessageBoxButtons.RetryCancel
        Return (MessageBoxIcon.Error)
      Case Else
        Return (MessageBoxIcon.None)
    End Select
  End Function

#End Region

#Region " Events "

#Region " BeforeMessageBoxShow "
  ''' <summary>
  ''' Raised before each display; a handler may edit MessageBoxInfo or set Cancel.
  ''' </summary>
  Public Event BeforeMessageBoxShow(ByVal e As BeforeMessageBoxShowEventArgs)
#End Region

#Region " AfterMessageBoxShown "
  Public Event AfterMessageBoxShown(ByVal e As AfterMessageBoxShowEventArgs)
#End Region

#Region " HelpButtonClicked "
  Public Event HelpButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs)

  ''' <summary>
  ''' Passes on the sender and arguments exactly as the manager supplied them.
  ''' </summary>
  Private Sub UltraMessageBoxManager1_HelpButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraMessageBoxManager1.HelpButtonClicked
    RaiseEvent HelpButtonClicked(sender, e)
  End Sub
#End Region

#Region " MouseEnterElement "
  Public Event MouseEnterElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs)

  ''' <summary>
  ''' Relays the manager's element hover events unchanged; MouseLeaveElement below does the same.
  ''' </summary>
  Private Sub UltraMessageBoxManager1_MouseEnterElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles UltraMessageBoxManager1.MouseEnterElement
    RaiseEvent MouseEnterElement(sender, e)
  End Sub
#End Region

#Region " MouseLeaveElement "
  Public Event MouseLeaveElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs)

  Private Sub UltraMessageBoxManager1_MouseLeaveElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles UltraMessageBoxManager1.MouseLeaveElement
    RaiseEvent MouseLeaveElement(sender, e)
  End Sub
#End Region

#End Region

End Class
