' A user control that shows one breadcrumb item as an optional image label followed by an optional
' text label, and sizes its own width to fit whatever is shown. The constructors and the Image and
' Text setters hide any empty label and then call RefreshDim. RefreshDim sets the width to the
' image label's width plus the text's preferred width, and keeps the current height. A click or
' double-click on either label raises CrumbClicked or CrumbDoubleClicked with the control's Name,
' but only while EnabledClick is true.
Imports System.ComponentModel

''' <summary>
''' Componente che visualizza un elemento di una barra di navigazione a briciole
''' </summary>
''' <remarks></remarks>
Public Class ucBricioleItem

#Region "Funzioni Publiche"
    ''' <summary>
    ''' The parameterless form passes no image and the text "ucBricioleItem", so the text label
    ''' starts visible.
    ''' </summary>
    Sub New()
        Me.New(Nothing, "ucBricioleItem")

    End Sub

    Sub New(ByVal text As String)
        Me.New(Nothing, text)

    End Sub

    ''' <summary>
    ''' Unlike the Text setter, this constructor does not trim the text, so a string of spaces keeps
    ''' the text label visible.
    ''' </summary>
    Public Sub New(ByVal image As System.Drawing.Image, ByVal text As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If IsNothing(image) Then
            lblImage.Visible = False
        Else
            lblImage.Image = image
        End If

        If text.Length > 0 Then
            lblText.Text = text
        Else
            lblText.Text = String.Empty
            lblText.Visible = False
        End If

        RefreshDim()


    End Sub

    ''' <summary>
    ''' The event data carries the control's Name rather than its displayed text, so handlers can
    ''' tell crumbs apart even when their captions match.
    ''' </summary>
    Public Class CrumbEventHandler
        Inherits EventArgs

        Sub New(ByVal name As String)
            _name = name
        End Sub

        Private _name As String = String.Empty
        Public ReadOnly Property Crumb_Name() As String
            Get
                Return Me._name
            End Get
        End Property
    End Class

    Public Delegate Sub onCrumbClickedEventHandler(ByVal sender As Object, ByVal e As CrumbEventHandler)

    Public Event CrumbClicked As onCrumbClickedEventHandler

    Public Delegate Sub onCrumbDoubleClickedEventHandler(ByVal sender As Object, ByVal e As CrumbEventHandler)

    Public Event CrumbDoubleClicked As onCrumbDoubleClickedEventHandler

#End Region

#Region "Proprieta"

    Public Property Image() As System.Drawing.Image
        Get
            Return lblImage.Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            If Not IsNothing(Value) Then
                lblImage.Image = Value
                lblImage.Visible = True
            Else
                lblImage.Image = Nothing
                lblImage.Visible = False
            End If

            RefreshDim()
        End Set
    End Property

    Public Property Text() As String
        Get
            Return lblText.Text
        End Get
        Set(ByVal Value As String)
            ' Trimming means "   " hides the label, and " Home " is shown as "Home".
            Dim newText As String = Value.Trim
            If newText.Length > 0 Then
                lblText.Text = newText
                lblText.Visible = True
            Else
                lblText.Text = String.Empty
                lblText.Visible = False
            End If

            RefreshDim()
        End Set
    End Property

    Private Sub RefreshDim()
        Dim largh As Integer = 0

        ' The labels show exactly when they hold an image or text. Their Visible would read False
        ' while the item sits in a hidden container, so the content is tested instead.
        If Not IsNothing(lblImage.Image) Then
            largh = lblImage.Width
        End If

        If lblText.Text.Length > 0 Then
            ' An empty Size asks for the unconstrained preferred size, which is the single-line
            ' width the text needs.
            largh += lblText.GetPreferredSize(New Size()).Width
        End If

        ' For example, an image label 16 wide plus text preferring 40 gives a width of 56. With
        ' neither image nor text, the width becomes 0.
        Me.Size = New Size(largh, Me.Height)
    End Sub

    ''' <summary>
    ''' Starts as False, so a new item ignores clicks and shows the default cursor until it is
    ''' enabled.
    ''' </summary>
    Private _enabledClick As Boolean = False
    ''' <summary>
    ''' Indica se il componente è attivo al click e doppio click
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>true item attivo false disattivato</remarks>
    <Category("Veldalin Property"), DefaultValue(False)> _
    Public Property EnabledClick() As Boolean
        Get
            Return _enabledClick
        End Get
        Set(ByVal value As Boolean)
            _enabledClick = value
            If _enabledClick Then
                Me.lblImage.Cursor = Cursors.Hand
                Me.lblText.Cursor = Cursors.Hand
            Else
                Me.lblImage.Cursor = Cursors.Default
                Me.lblText.Cursor = Cursors.Default
            End If
        End Set
    End Property
#End Region

#Region "Gestione Eventi"

    Private Sub lbl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblImage.Click, lblText.Click
        If _enabledClick Then
            ' Both labels share this handler, so clicking the image or the text raises the same
            ' single event.
            RaiseEvent CrumbClicked(Me, New CrumbEventHandler(Me.Name))
        End If

    End Sub

    Private Sub lbl_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblImage.DoubleClick, lblText.DoubleClick
        If _enabledClick Then
            RaiseEvent CrumbDoubleClicked(Me, New CrumbEventHandler(Me.Name))
        End If

    End Sub

#End Region

End Class
