' A self-sizing item that shows one text in a label and sets its own width to the sum of its
' visible labels plus that text's measured width. The parameterless constructor shows only an icon
' on the right label. The three-text constructor puts a background image on the left label and
' stores the texts. Setting Selezionato switches the shown text between the two titles and
' restyles the label, and every text change re-measures through RefreshDim.
Option Strict On
Option Explicit On
Imports System.Drawing.Drawing2D
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid

Public Class VeldalinWizardItem

    Sub New()
        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        lblText.Text = String.Empty
        lblSinistra.Visible = False
        lblImage.Visible = False
        lblDestra.Appearance.Image = My.Resources.wand
        ' No width is computed here; RefreshDim runs once the item becomes visible.
        lblDestra.Width = 23
    End Sub
    Sub New(ByVal titolo As String, ByVal titoloespandi As String, ByVal descrizione As String)
        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        lblSinistra.Appearance.ImageBackground = My.Resources.briciole_di_pane_freccia
        _titolo = titolo
        _titoloEspandi = titoloespandi
        _descrizione = descrizione

        RefreshDim()

    End Sub
    Private _descrizione As String = String.Empty
    Private _titolo As String = String.Empty
    Private _titoloEspandi As String = String.Empty

    Private _selezionato As Boolean = False

    ''' <summary>
    ''' Only the width is recomputed and the height is kept. For example, with the left label at 10,
    ''' the right label at 23, the image hidden and a text preferred width of 80, the item becomes
    ''' 113 wide.
    ''' </summary>
    Private Sub RefreshDim()
        Dim larghezza As Integer = 0
        If lblSinistra.Visible Then larghezza += lblSinistra.Width
        If lblDestra.Visible Then larghezza += lblDestra.Width
        If lblImage.Visible Then larghezza += lblImage.Width

        If Not _selezionato Then
            lblText.Text = _titolo
        Else
            lblText.Text = _titoloEspandi
        End If
        ' An empty title hides the text label, so it adds no width.
        If lblText.Text.Length > 0 Then
            lblText.Visible = True
        Else
            lblText.Visible = False
        End If
        If lblText.Visible Then
            ' The preferred width is used rather than the label's current width, so the item
            ' follows the text's length.
            larghezza += lblText.GetPreferredSize(New Size(0, 0)).Width
        End If
        Me.Size = New Size(larghezza, Me.Height)
    End Sub

    ''' <summary>
    ''' Labels read as hidden while a container is hidden, so the width is measured again once the
    ''' item shows.
    ''' </summary>
    Private Sub VeldalinWizardItem_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then RefreshDim()
    End Sub

    Property Selezionato() As Boolean
        Set(ByVal value As Boolean)

            _selezionato = value
            ' The style changes along with the text that RefreshDim picks, so both are refreshed
            ' together.
            If value Then
                lblText.StyleSetName = "Wizard_Title"
            Else
                lblText.StyleSetName = String.Empty
            End If

            RefreshDim()
        End Set
        Get
            Return (_selezionato)
        End Get
    End Property

    Property Titolo() As String
        Set(ByVal value As String)

            ' Trimming keeps outer spaces from adding to the measured width.
            _titolo = value.Trim
            RefreshDim()
        End Set
        Get
            Return (_titolo)
        End Get
    End Property
    Property TitoloEspandi() As String
        Set(ByVal value As String)
            _titoloEspandi = value.Trim

            RefreshDim()
        End Set
        Get
            Return (_titoloEspandi)
        End Get
    End Property
    Property Descrizione() As String
        Set(ByVal value As String)
            ' This text is not read by RefreshDim, so no re-measure follows.
            value = value.Trim
            _descrizione = value
        End Set
        Get
            Return (_descrizione)
        End Get
    End Property

End Class
