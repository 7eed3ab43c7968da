' Shows a breadcrumb bar: it keeps an ordered array of crumb names (_crumbs) in step with
' ucBricioleItem child controls inside gbBriciole, which share those names as their keys. AddCrumb
' appends a name, places the new item at the right edge of the existing items and wires its click
' events. Remove drops items and slides the later ones left to close the gap. The name-based
' properties first check the array and then read or write the matching child control, and clicks
' on the items and on ucHome are re-raised as this control's own events.
Imports System.Text.RegularExpressions

Public Class ucBriciole
    Inherits System.Windows.Forms.UserControl

    Private _isModal As Boolean = False
    ''' <summary>
    ''' Crumb names in display order, where index i is the i-th crumb after home; it starts empty,
    ''' so Count starts at 0.
    ''' </summary>
    Private _crumbs() As String = New String() {}

#Region "Propertyes"
    <System.ComponentModel.Category("Veldalin Property")> _
    Public ReadOnly Property Count()
        Get
            ' The property has no declared type, so the length comes back boxed as Object.
            Return _crumbs.Length
        End Get
    End Property

    <System.ComponentModel.Category("Veldalin Property")> _
    <System.ComponentModel.DefaultValue("")> _
    Default Public Property TextCrumb(ByVal Name As String) As String
        Get
            ' The name must be in _crumbs before the child control is looked up, so children of
            ' gbBriciole that were not added through AddCrumb are rejected; an unknown name raises
            ' ArgumentNullException even when the name is not null.
            If (Array.IndexOf(_crumbs, Name) >= 0) Then
                Return CType(gbBriciole.Controls.Item(Name), SyveRen.ucBricioleItem).Text
            End If
            Throw New ArgumentNullException
        End Get
        Set(ByVal value As String)
            If (Array.IndexOf(_crumbs, Name) >= 0) Then
                CType(gbBriciole.Controls.Item(Name), SyveRen.ucBricioleItem).Text = value
            Else
                Throw New ArgumentNullException
            End If
        End Set
    End Property
    Public ReadOnly Property Crumb(ByVal index As Integer) As typeCrumb
        Get
            ' An out-of-range index falls through to Nothing, which for this structure is a
            ' default typeCrumb: Name and Text are Nothing and enabledClick is False.
            If (index >= 0) AndAlso (index < _crumbs.Length) Then
                Dim mycrumbs As typeCrumb
                ' The values are copied into a structure, so changing the returned typeCrumb does
                ' not affect the control.
                With CType(gbBriciole.Controls.Item(_crumbs(index)), SyveRen.ucBricioleItem)
                    mycrumbs.Name = .Name
                    mycrumbs.Text = .Text
                    mycrumbs.enabledClick = .EnabledClick
                End With
                Return mycrumbs
            End If
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Crumb(ByVal name As String) As typeCrumb
        Get
            If (Array.IndexOf(_crumbs, name) >= 0) Then
                Dim mycrumbs As typeCrumb
                With CType(gbBriciole.Controls.Item(name), SyveRen.ucBricioleItem)
                    mycrumbs.Name = .Name
                    mycrumbs.Text = .Text
                    mycrumbs.enabledClick = .EnabledClick
                End With
                Return mycrumbs
            End If
            Return Nothing
        End Get
    End Property

    <System.ComponentModel.Category("Veldalin Property")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property EnabledHomeClicked() As Boolean
        Get
            Return Me.ucHome.EnabledClick
        End Get
        Set(ByVal value As Boolean)
            Me.ucHome.EnabledClick = value
        End Set
    End Property

    <System.ComponentModel.Category("Veldalin Property")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property isModalForm() As Boolean
        Get
            Return _isModal
        End Get
        Set(ByVal value As Boolean)
            _isModal = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.ReadOnly(True)> _
    Public Overrides Property MinimumSize() As Size
        Get
            Return MyBase.MinimumSize
        End Get
        Set(ByVal value As Size)
            MyBase.MinimumSize = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True)> _
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property MaximumSize() As Size
        Get
            Return MyBase.MaximumSize
        End Get
        Set(ByVal value As Size)
            MyBase.MaximumSize = value
        End Set
    End Property

    ''' <summary>
    ''' Walks every ucBricioleItem in gbBriciole and keeps the right edge of the last one in
    ''' collection order, with Y fixed at 0. For example, items at X=0 with width 80 and at X=80
    ''' with width 60 give (140,0); with no items the result is (0,0).
    ''' </summary>
    Private Function RicalcolaLocation() As Point
        Dim mylocation As New Point(0, 0)
        For Each item As Object In gbBriciole.Controls
            If (TypeOf (item) Is ucBricioleItem) Then
                With CType(item, ucBricioleItem)
                    mylocation.X = .Location.X + .Width
                End With
            End If
        Next
        Return mylocation
    End Function
#End Region
#Region "Control Event"
    Private Sub ucBriciole_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Insets the group box 7 px from each side, so a control 300 px wide gets Left 7 and Width
        ' 286. This runs only on Load, so setting isModalForm afterwards does not change the
        ' layout.
        If (_isModal) Then
            gbBriciole.Left = 7
            gbBriciole.Width = Me.Width - 14
        End If
    End Sub
    Private Sub ucBriciole_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

#End Region
#Region "Methods"
#Region "AddCrumb"
    Public Sub AddCrumb(ByVal text As String, Optional ByVal enableClick As Boolean = False)
        ' Auto-naming starts at "crumb1"; while that name is taken, the regex splits it into
        ' letters and digits and the number is raised by one. For example, if crumb1 and crumb2
        ' exist, the new name is crumb3.
        Dim name As String = "crumb" & 1
        Dim nameReg As Regex = New Regex("^([A-Z]+)([0-9]+)$", RegexOptions.IgnoreCase)
        While (Array.IndexOf(_crumbs, name) >= 0)
            Dim match As MatchCollection = nameReg.Matches(name)
            name = match(0).Groups(1).Value & CInt(match(0).Groups(2).Value) + 1
        End While
        AddCrumb(name, My.Resources.briciole_di_pane_freccia, text, enableClick)
    End Sub
    Public Sub AddCrumb(ByVal name As String, ByVal text As String, Optional ByVal enableClick As Boolean = False)
        AddCrumb(name, My.Resources.briciole_di_pane_freccia, text, enableClick)
    End Sub
    Public Sub AddCrumb(ByVal name As String, ByVal image As Image, ByVal text As String, Optional ByVal enableClick As Boolean = False)
        If (name.Length = 0) Then Throw New Exception("Specificare un nome per il pulsante che si sta aggiungendo")
        If (Array.IndexOf(_crumbs, name) >= 0) Then Throw New Exception("Specificare un ALTRO nome per il pulsante che si sta aggiungendo")

        ' Grows the array by one slot, because the new upper bound equals the old length, and the
        ' name goes into that last slot. _crumbs is updated before CrumbAdd is raised, so its
        ' handlers already see the new name.
        ReDim Preserve _crumbs(_crumbs.Length)
        _crumbs(_crumbs.Length - 1) = name

        Dim crumb As New ucBricioleItem(image, text)
        crumb.Name = name
        ' The position is computed before the Add call, so the new item is not measured against
        ' itself.
        crumb.Location = RicalcolaLocation()
        crumb.EnabledClick = enableClick
        gbBriciole.Controls.Add(crumb)

        'GESTIONE EVENTO CLICK SUL PULSANTE SPIGOLO
        AddHandler crumb.CrumbClicked, AddressOf ucCrumb_CrumbClicked

        'GESTIONE EVENTO DOUBLECLICK SUL PULSANTE SPIGOLO
        AddHandler crumb.CrumbDoubleClicked, AddressOf ucCrumb_CrumbDoubleClicked

        'GESTIONE EVENTO DI AGGIUNTA DI UN CRUMB
        RaiseEvent CrumbAdd(Me, New ucBricioleItem.CrumbEventHandler(name))
    End Sub
#End Region
#Region "Remove"
    Public Sub Remove()
        ' Removes each named control by key; ReDim to -1 then leaves an empty array, so Count
        ' becomes 0.
        For Each item As String In _crumbs
            gbBriciole.Controls.RemoveByKey(item)
        Next

        ReDim _crumbs(-1)
        RaiseEvent CrumbRemoveAll()
    End Sub
    Public Sub Remove(ByVal name As String)
        If (Array.IndexOf(_crumbs, name) >= 0) Then
            ' Keeps the removed item's position as the starting slot. Each later crumb moves down
            ' one index and is placed at the running position, which then advances by its width.
            ' For example, with A at 0 (width 80), B at 80 (width 60) and C at 140, removing B
            ' moves C to 80.
            Dim location As Point = gbBriciole.Controls.Item(name).Location
            gbBriciole.Controls.RemoveByKey(name)

            For index As Integer = Array.IndexOf(_crumbs, name) To _crumbs.Length - 2 Step 1
                _crumbs(index) = _crumbs(index + 1)
                With gbBriciole.Controls(_crumbs(index))
                    .Location = location
                    location.X += .Width
                End With
            Next
            ' Drops the now-duplicated last slot; when only one crumb existed, the upper bound of
            ' -1 leaves an empty array.
            ReDim Preserve _crumbs(_crumbs.Length - 2)
            'GESTIONE EVENTO DI RIMOZIONE DI UN CRUMB
            RaiseEvent CrumbRemove(Me, New ucBricioleItem.CrumbEventHandler(name))
        End If
    End Sub
    ''' <summary>
    ''' An out-of-range index is ignored silently, with no exception and no event.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If (index >= 0) AndAlso (index < _crumbs.Length) Then
            Remove(_crumbs(index))
        End If
    End Sub
#End Region
#Region "EventHandler"
#Region "Home"
    Public Event HomeClicked()

    ''' <summary>
    ''' Home events are re-raised without arguments, unlike the crumb events.
    ''' </summary>
    Private Sub ucHome_ItemClicked() Handles ucHome.CrumbClicked
        RaiseEvent HomeClicked()
    End Sub

    Public Event HomeDoubleClicked()
    Private Sub ucHome_ItemDoubleClicked() Handles ucHome.CrumbDoubleClicked
        RaiseEvent HomeDoubleClicked()
    End Sub
#End Region
#Region "Crumb"
    Public Property EnabledCrumbClicked(ByVal name As String) As Boolean
        Get
            If (Array.IndexOf(_crumbs, name) >= 0) Then
                Return CType(gbBriciole.Controls.Item(name), SyveRen.ucBricioleItem).EnabledClick
            End If
            Throw New ArgumentNullException
        End Get
        Set(ByVal value As Boolean)
            If (Array.IndexOf(_crumbs, name) >= 0) Then
                CType(gbBriciole.Controls.Item(name), SyveRen.ucBricioleItem).EnabledClick = value
            Else
                Throw New ArgumentNullException
            End If
        End Set
    End Property
    Public Event CrumbClicked As ucBricioleItem.onCrumbClickedEventHandler
    ''' <summary>
    ''' Besides each crumb wired in AddCrumb, this handler is also bound to ucHome, so a home click
    ''' raises CrumbClicked as well as HomeClicked; the double-click handler below behaves the same
    ''' way.
    ''' </summary>
    Private Sub ucCrumb_CrumbClicked(ByVal sender As Object, ByVal e As ucBricioleItem.CrumbEventHandler) Handles ucHome.CrumbClicked
        RaiseEvent CrumbClicked(sender, e)
    End Sub

    Public Event CrumbDoubleClicked As ucBricioleItem.onCrumbDoubleClickedEventHandler
    Private Sub ucCrumb_CrumbDoubleClicked(ByVal sender As Object, ByVal e As ucBricioleItem.CrumbEventHandler) Handles ucHome.CrumbDoubleClicked
        RaiseEvent CrumbDoubleClicked(sender, e)
    End Sub


    Public Delegate Sub onCrumbAddEventHandler(ByVal sender As Object, ByVal e As ucBricioleItem.CrumbEventHandler)
    Public Delegate Sub onCrumbRemoveEventHandler(ByVal sender As Object, ByVal e As ucBricioleItem.CrumbEventHandler)

    Public Event CrumbAdd As onCrumbAddEventHandler
    ''' <summary>
    ''' This event is declared with the add delegate type, which has the same signature as
    ''' onCrumbRemoveEventHandler.
    ''' </summary>
    Public Event CrumbRemove As onCrumbAddEventHandler
    Public Event CrumbRemoveAll()
#End Region

#End Region
#End Region
#Region "Structure"
    ''' <summary>
    ''' Holds a copy of one crumb's name, text and click flag, as returned by the Crumb properties.
    ''' </summary>
    Public Structure typeCrumb
        Dim Name As String
        Dim Text As String
        Dim enabledClick As Boolean
    End Structure
#End Region
End Class
