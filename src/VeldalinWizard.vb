''' <summary>
''' Breadcrumb bar of wizard steps. The order of _key is the step order. Each key maps to one
''' VeldalinWizardItem in gbBriciole whose Name equals the key, and lookups go through that Name.
''' </summary>
Public Class VeldalinWizard
    Private _key() As String = {}
    Private _selezionato As String = String.Empty

    ' Variabile che data al valore true rimanda il ciclo al primo elemento
    ' una volta raggiunto l'ultimo
    Private _repeat As Boolean = False

    ''' <summary>
    ''' Aggiunge un nuovo elemento ai successivi
    ''' </summary>
    ''' <param name="key">Chiave univoca</param>
    ''' <param name="titolo">Esplicitazione nelle briciole</param>
    ''' <param name="titoloEspandi">Esplicitazione in corrispondenza dell'elemento</param>
    ''' <param name="descrizione">Spiegazione con l'elemento esteso</param>
    ''' <param name="enabled">True se si vuole subito lo stato abilitato</param>
    ''' <param name="visible">True se si vuole subito lo stato visibile</param>
    Public Function Add(ByVal key As String, ByVal titolo As String, ByVal titoloEspandi As String, ByVal descrizione As String, Optional ByVal enabled As Boolean = True, Optional ByVal visible As Boolean = True) As Boolean
        ' A duplicate key is refused and nothing is changed.
        If Array.IndexOf(_key, key) >= 0 Then
            Return False
        End If
        ' VB ReDim takes the upper bound, so this grows the array by exactly one slot.
        ReDim Preserve _key(_key.Length)
        _key(_key.Length - 1) = key

        Dim Sw As New VeldalinWizardItem(titolo, titoloEspandi, descrizione)
        Sw.Enabled = enabled
        Sw.Visible = visible
        Sw.Name = key
        Sw.Dock = DockStyle.Right
        gbBriciole.Controls.Add(Sw)
        gbBriciole.Refresh()

        AddHandler Sw.EnabledChanged, AddressOf VeldalinWizardItem_EnabledChanged
        AddHandler Sw.VisibleChanged, AddressOf VeldalinWizardItem_VisibleChanged

        ' Raised only after the control is placed and its handlers are attached. Index is the new
        ' step's position, always the last.
        RaiseEvent ItemAdd(Me, New ItemAdd_EventHandler(_key.Length - 1, Sw))
        Return True

    End Function

#Region "Proprieta"

#Region "Spec Proprieta"

    ''' <summary>
    ''' Permette di rintracciare il nome
    ''' </summary>
    ''' <param name="key">Nome chiave</param>
    ''' <value>value rappresenta un oggetto di tipo VeldalinWizardItem </value>
    ''' <returns>Restituisce un oggetto VeldalinWizardItem</returns>
    Default Public ReadOnly Property Item(ByVal key As String) As VeldalinWizardItem
        Get
            Return GetVeldalinWizardItem(key)
        End Get
    End Property


    ''' <summary>
    ''' Permette di rintracciare la chiave per indice
    ''' </summary>
    ''' <param name="index">Indice dell'elemento</param>
    ''' <value>value rappresenta un oggetto di tipo VeldalinWizardItem </value>
    ''' <returns>Restituisce un oggetto VeldalinWizardItem</returns>
    Default Public ReadOnly Property Item(ByVal index As Integer) As VeldalinWizardItem
        Get
            Return GetVeldalinWizardItem(index)
        End Get
    End Property

    Private _isModal As Boolean
    Public Property IsModal() As Boolean
        Get
            Return _isModal
        End Get
        Set(ByVal value As Boolean)
            _isModal = value
        End Set
    End Property

    Public Function ModifyKey(ByVal oldKey As String, ByVal newKey As String) As Boolean
        If Me.KeyExists(oldKey) AndAlso Not Me.KeyExists(newKey) Then
            _key(KeyIndex(oldKey)) = newKey
            ' This still finds the item by oldKey, because the lookup searches the control Name
            ' and not the array updated just above.
            GetVeldalinWizardItem(oldKey).Name = newKey
            ' The selection follows the rename so Selezionato and SelezionatoIndex stay
            ' consistent.
            If _selezionato = oldKey Then _selezionato = newKey
            Return True
        Else
            Return False
        End If

    End Function

#End Region

#Region "Spec Metodi"

    ''' <summary>
    ''' Rimuove tutte le chiavi
    ''' </summary>
    Public Sub Clear()
        ' Removes from the end so the indexes still to be removed never shift.
        Do While _key.Length <> 0
            RemoveAt(_key.Length - 1)
        Loop
        ' RemoveAt cannot move the selection off the last remaining item, so the selected key is
        ' reset here.
        _selezionato = String.Empty

    End Sub

    ''' <summary>
    ''' Rimuove per indice
    ''' </summary>
    ''' <param name="index">Indice da eliminare</param>
    Public Function RemoveAt(ByVal index As Integer) As Boolean
        If index < 0 OrElse index >= _key.Length Then Return False

        ' The selection moves to a neighbour before removal, to the previous step when removing
        ' the last one and otherwise to the next. It moves only if that neighbour is visible and
        ' enabled.
        If Me.SelezionatoIndex = index Then
            If index = _key.Length - 1 Then
                Seleziona(index - 1)
            Else
                Seleziona(index + 1)
            End If
        End If

        ' The handlers and the control are detached while _key(index) still names this item. After
        ' the shift below, the index would resolve to the next key.
        RemoveHandler GetVeldalinWizardItem(index).EnabledChanged, AddressOf VeldalinWizardItem_EnabledChanged
        RemoveHandler GetVeldalinWizardItem(index).VisibleChanged, AddressOf VeldalinWizardItem_VisibleChanged

        Me.gbBriciole.Controls.Remove(GetVeldalinWizardItem(index))

        For i As Integer = index To _key.Length - 2
            _key(i) = _key(i + 1)
        Next
        ' Shrinks by one. For a single element this is ReDim (-1), which leaves an empty array.
        ReDim Preserve _key(_key.Length - 2)


        ' Index is the removed position. Every later key has moved down by one.
        RaiseEvent ItemRemoved(Me, New ItemRemoved_EventHandler(index)) 'Evento per tenere aggiornate le chiavi
        Return True
    End Function

    Public Function Remove(ByVal key As String) As Boolean
        ' An unknown key gives -1, which RemoveAt rejects with False.
        Return Me.RemoveAt(KeyIndex(key))
    End Function

#End Region

#Region "Spec Evento ItemRemove"

    ''' <summary>
    ''' Event data for ItemRemoved, carrying only the removed position.
    ''' </summary>
    Public Class ItemRemoved_EventHandler : Inherits System.EventArgs

        Private _index As Integer = -1

        ''' <summary>
        ''' Evento che avvisa i movimenti delle chiavi quando viene rimossa, per mantere
        ''' sincroni gli elementi dei Tab con quelli dei Wizard
        ''' </summary>
        ''' <param name="index">Indice rimosso</param>
        Public Sub New(ByVal index As Integer)
            Me._index = index
        End Sub

        ''' <summary>
        ''' Indice rimosso
        ''' </summary>
        Public ReadOnly Property Index() As Integer
            Get
                Return _index
            End Get
        End Property

    End Class

    Public Delegate Sub onItemRemoved_EventHandler(ByVal sender As Object, ByVal e As ItemRemoved_EventHandler)
    Public Event ItemRemoved As onItemRemoved_EventHandler

#End Region

#Region "Spec Evento ItemAdd"

    ''' <summary>
    ''' Event data for ItemAdd, carrying the new position and the created item.
    ''' </summary>
    Public Class ItemAdd_EventHandler : Inherits System.EventArgs

        Private _item As VeldalinWizardItem = Nothing
        Private _index As Integer = -1

        ''' <summary>
        ''' Evento che ritorna indice e ogetto aggiunti
        ''' </summary>
        ''' <param name="index">Indice aggiunto</param>
        ''' <param name="item">Item aggiunto</param>
        Public Sub New(ByVal index As Integer, ByVal item As VeldalinWizardItem)
            Me._index = index
            Me._item = item
        End Sub

        ''' <summary>
        ''' Indice aggiunto
        ''' </summary>
        Public ReadOnly Property Index() As Integer
            Get
                Return _index
            End Get
        End Property

        Public ReadOnly Property Item() As VeldalinWizardItem
            Get
                Return _item
            End Get
        End Property

    End Class

    Public Delegate Sub onItemAdd_EventHandler(ByVal sender As Object, ByVal e As ItemAdd_EventHandler)
    Public Event ItemAdd As onItemAdd_EventHandler

#End Region

#Region "Property Repeat"

    <System.ComponentModel.Category("Veldalin Property")> _
        <System.ComponentModel.DefaultValue(False)> _
    Public Property Repeat() As Boolean
        Get
            Return _repeat
        End Get
        Set(ByVal value As Boolean)
            _repeat = value
            ' Raised on every assignment, even when the value does not change.
            RaiseEvent RepeatChange()
        End Set
    End Property

    Public Delegate Sub RepeatChangeEventHandler()
    Public Event RepeatChange As RepeatChangeEventHandler

#End Region

#Region "Visible"

    ''' <summary>
    ''' An unknown key reads as False, and setting it is ignored.
    ''' </summary>
    Public Property Visible(ByVal key As String) As Boolean
        Get
            If Me.KeyExists(key) Then
                Return GetVeldalinWizardItem(key).Visible
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If Me.KeyExists(key) Then
                GetVeldalinWizardItem(key).Visible = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Permette di modificare le proprieta visibili per indice
    ''' </summary>
    ''' <param name="index">Indice dell'elemento</param>
    ''' <value>value è un valore booleano</value>
    ''' <returns>Restituisce un valore booleano</returns>
    Public Property Visible(ByVal index As Integer) As Boolean
        Get
            ' An out-of-range index reads as False, and setting it is ignored.
            If index >= 0 AndAlso index < _key.Length Then
                Return Visible(_key(index))
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If index >= 0 AndAlso index < _key.Length Then
                Visible(_key(index)) = value
            End If
        End Set
    End Property

#End Region

#Region "Enabled"
    ''' <summary>
    ''' Gestione della proprietà enable
    ''' </summary>
    ''' <param name="key">Nome della chiave</param>
    ''' <value>Abilitazione dell'elemento</value>
    ''' <returns>Ritorna False o True</returns>
    Public Property Enabled(ByVal key As String) As Boolean
        Get
            If Me.KeyExists(key) Then
                Return GetVeldalinWizardItem(key).Enabled
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If Me.KeyExists(key) Then
                GetVeldalinWizardItem(key).Enabled = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Permette di modificare le proprieta abilitate per indice
    ''' </summary>
    ''' <param name="index">Indice dell'elemento</param>
    ''' <value>value è un valore booleano</value>
    ''' <returns>Restituisce un valore booleano</returns>
    Public Property Enabled(ByVal index As Integer) As Boolean
        Get
            If index >= 0 AndAlso index < _key.Length Then
                Return Enabled(_key(index))
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If index >= 0 AndAlso index < _key.Length Then
                Enabled(_key(index)) = value
            End If
        End Set
    End Property

#End Region

#Region "Prop di indice e variabile contenente elemento selezionato"

    ''' <summary>
    '''  Numero di elementi presenti nel controllo
    ''' </summary>
    ''' <returns>Ritorna un intero associato ai chiavi presenti nella collezione</returns>
    Public ReadOnly Property Count() As Integer
        Get
            Return _key.Length
        End Get
    End Property

    ''' <summary>
    ''' Ritorna la chiave attiva
    ''' </summary>
    ''' <returns>Restituisce il nome della chiave selezionata</returns>
    Public ReadOnly Property Selezionato() As String
        Get
            Return _selezionato
        End Get
    End Property

    ''' <summary>
    ''' Ritorna l'indice della chiave attiva
    ''' </summary>
    ''' <returns>Restituisce un valore intero associato al valore attivo</returns>
    Public ReadOnly Property SelezionatoIndex() As Integer
        Get
            ' Gives -1 when no key is selected.
            Return KeyIndex(_selezionato)
        End Get
    End Property

#End Region

#Region "Key"

    ''' <summary>
    ''' Verifica l'esistenza della chiave
    ''' </summary>
    ''' <param name="key">Nome chiave</param>
    ''' <returns>Restituisce true o false</returns>
    Public Function KeyExists(ByVal key As String) As Boolean
        If KeyIndex(key) = -1 Then Return False Else Return True
    End Function

    ''' <summary>
    ''' Ricerca l'indice della chiave
    ''' </summary>
    ''' <param name="key">Chiave da usare</param>
    ''' <returns>Restituisce un indice</returns>
    Private Function KeyIndex(ByVal key As String) As Integer
        Return Array.IndexOf(_key, key)
    End Function

#End Region

#End Region

#Region "GET"

    ''' <summary>
    ''' Linear search over the group box children. Gives Nothing when no item has that Name.
    ''' </summary>
    Private Function GetVeldalinWizardItem(ByVal key As String) As VeldalinWizardItem
        Dim tmp As Object
        For Each tmp In Me.gbBriciole.Controls
            If TypeOf tmp Is VeldalinWizardItem AndAlso CType(tmp, VeldalinWizardItem).Name = key Then
                Return tmp
            End If
        Next
        Return Nothing
    End Function

    Private Function GetVeldalinWizardItem(ByVal index As Integer) As VeldalinWizardItem
        ' An index outside _key throws IndexOutOfRangeException rather than returning Nothing.
        Return Me.GetVeldalinWizardItem(_key(index))
    End Function

#End Region

#Region "Seleziona"

    Private Sub Seleziona(ByVal key As String)
        If Me.KeyExists(key) Then
            Dim SWI As VeldalinWizardItem, i As Integer
            SWI = Me.GetVeldalinWizardItem(key)

            ' A hidden or disabled step is silently not selected: no docking change and no
            ' SelectedChange.
            If SWI.Visible And SWI.Enabled Then
                ' Seleziono l'elemento
                SWI.Selezionato = True
                ' Child index 0 is docked last, so the Fill item takes the space left between the
                ' Left-docked steps before it and the Right-docked steps after it.
                gbBriciole.Controls.SetChildIndex(SWI, 0)
                SWI.Dock = DockStyle.Fill
                lblTitolo.Text = SWI.Descrizione

                Dim movimento As VeldalinWizard.typeMove = VeldalinWizard.typeMove.None

                ' Rimetto tutti gli elementi a destra se maggiore della corrente sinistra
                If _selezionato.Length > 0 And Me.KeyExists(_selezionato) Then
                    If Me.KeyIndex(_selezionato) > Me.KeyIndex(key) Then
                        For i = Me.KeyIndex(key) + 1 To Me.KeyIndex(_selezionato)
                            With Me.GetVeldalinWizardItem(i)
                                .Selezionato = False
                                .Dock = DockStyle.Right
                                movimento = VeldalinWizard.typeMove.Before
                            End With
                        Next i
                    Else
                        For i = Me.KeyIndex(_selezionato) To Me.KeyIndex(key) - 1
                            With Me.GetVeldalinWizardItem(i)
                                .Selezionato = False
                                .Dock = DockStyle.Left
                                movimento = VeldalinWizard.typeMove.After
                            End With
                        Next i
                    End If
                End If

                _selezionato = key

                RaiseEvent SelectedChange(Me, New SelectedChange_EventHandler(_selezionato, Me.KeyIndex(_selezionato), movimento))

            End If
        End If
    End Sub


    Private Sub Seleziona(ByVal index As Integer)
        If index >= 0 AndAlso index < _key.Length Then Seleziona(_key(index))
    End Sub

    ''' <summary>
    ''' The values are passed to SelectedChange handlers as Move, so the numbers matter only if a
    ''' handler uses them.
    ''' </summary>
    Public Enum typeMove
        None = 0
        Before = -1
        After = 2
    End Enum

    ''' <summary>
    ''' Moves the selection one usable step in the given direction. With nothing selected it tries
    ''' only the first key and does not search further, so it needs at least one item: on an empty
    ''' list _key(0) throws. With typeMove.None no candidate is ever produced and nothing changes.
    ''' </summary>
    Public Sub Seleziona(ByVal move As typeMove)

        If _selezionato.Length = 0 Then
            Seleziona(_key(0))
        Else
            Dim i As Integer = -1, indice As Integer = 0
            Dim corrente As Integer = Me.SelezionatoIndex
            ' Each pass picks the next candidate from corrente. An unusable candidate becomes the
            ' new starting point, so hidden or disabled steps are skipped. Example: 4 keys, index
            ' 1 selected, After, index 2 disabled: 2 is rejected, then 3 is selected.
            While i = -1
                ' indice caps the scan at Count passes, so the loop ends even when no step is
                ' visible and enabled. The selection then stays where it was.
                If indice = _key.Length Then Exit While

                Select Case move
                    Case typeMove.After
                        ' At the last step After wraps to index 0 only when Repeat is True.
                        ' Otherwise i stays -1 and the remaining passes find nothing.
                        If corrente = _key.Length - 1 Then
                            If _repeat Then i = 0
                        Else
                            i = corrente + 1
                        End If

                    Case typeMove.Before
                        ' At the first step Before wraps to the last one only when Repeat is True.
                        If corrente = 0 Then
                            If _repeat Then i = _key.Length - 1
                        Else
                            i = corrente - 1
                        End If

                End Select

                ' An index of -1 reads as not visible. The check on i keeps corrente from being
                ' reset to -1 when no candidate was produced.
                If Me.Visible(i) = False OrElse Me.Enabled(i) = False Then
                    If i <> -1 Then corrente = i
                    i = -1
                End If
                indice = indice + 1
            End While

            If i <> -1 Then Seleziona(i)

        End If

    End Sub


#Region "Evento di passaggio selezionato"

    ''' <summary>
    ''' Event data for SelectedChange: the new key, its index and the direction the selection moved.
    ''' </summary>
    Public Class SelectedChange_EventHandler : Inherits System.EventArgs

        Private _selezionato As String = String.Empty
        Private _index As Integer = -1
        Private _move As typeMove = SyveRen.VeldalinWizard.typeMove.None

        Public Sub New(ByVal selezionato As String, ByVal index As Integer, ByVal move As typeMove)
            Me._selezionato = selezionato
            Me._index = index
            Me._move = move
        End Sub

        Public ReadOnly Property Selezionato() As String
            Get
                Return _selezionato
            End Get
        End Property

        Public ReadOnly Property Index() As Integer
            Get
                Return _index
            End Get
        End Property

        Public ReadOnly Property Move() As typeMove
            Get
                Return Me._move
            End Get
        End Property
    End Class

    Public Delegate Sub onSelectedChange_EventHandler(ByVal sender As Object, ByVal e As SelectedChange_EventHandler)
    Public Event SelectedChange As onSelectedChange_EventHandler

#End Region


#End Region

#Region "HandlerItem"

    Private Sub VeldalinWizardItem_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(sender) = False Then
            ' When the selected step is disabled, the selection moves forward by the same rules as
            ' Seleziona(typeMove.After), Repeat included.
            If CType(sender, VeldalinWizardItem).Enabled = False AndAlso CType(sender, VeldalinWizardItem).Name = _selezionato Then
                Seleziona(typeMove.After)
            End If
        End If
    End Sub

    Private Sub VeldalinWizardItem_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(sender) = False Then
            ' When the selected step is hidden, the selection moves forward the same way as when
            ' it is disabled.
            If CType(sender, VeldalinWizardItem).Visible = False AndAlso CType(sender, VeldalinWizardItem).Name = _selezionato Then
                Seleziona(typeMove.After)
            End If
        End If
    End Sub

#End Region

    Private Sub VeldalinWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If _isModal Then
            ' Modal layout insets both controls by 7 pixels on each side. Example: width 115 gives
            ' children 101 wide at Left 7. This is applied only at Load, not on later resizes.
            gbBriciole.Left = 7
            gbBriciole.Width = Me.Width - 14
            lblTitolo.Left = 7
            lblTitolo.Width = Me.Width - 14
        End If
    End Sub


    Private Sub VeldalinWizard_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    End Sub
End Class
