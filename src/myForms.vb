''' <summary>
''' Registro delle myForm aperte. La prima caricata è la form principale, che porta i pulsanti della
''' taskbar; quelli mostrati sono della form corrente (l'ultima aperta), che riceve anche i click.
''' </summary>
Public Module myForms

    Private ReadOnly _forms As New List(Of myForm)
    Private _mainForm As myForm = Nothing

    Public ReadOnly Property MainForm() As myForm
        Get
            Return _mainForm
        End Get
    End Property

    Public ReadOnly Property isAvailable() As Boolean
        Get
            Return Not IsNothing(_mainForm) AndAlso Not _mainForm.IsDisposed
        End Get
    End Property

    ''' <summary>La form aperta più di recente.</summary>
    Public ReadOnly Property CurrentForm() As myForm
        Get
            If _forms.Count = 0 Then Return Nothing
            Return _forms(_forms.Count - 1)
        End Get
    End Property

    Public Sub Load(ByVal handle As IntPtr)
        Dim frm As myForm = TryCast(Control.FromHandle(handle), myForm)
        If IsNothing(frm) OrElse _forms.Contains(frm) Then Exit Sub

        If Not isAvailable Then
            _forms.Clear()
            _mainForm = frm
            _forms.Add(frm)
            VeldalinTaskbar.Enabled = True
            VeldalinTaskbar.InitializeMainForm(frm)
        Else
            CurrentForm.Taskbar.Freeze()
            _forms.Add(frm)
            frm.Taskbar.UnFreeze()
        End If
    End Sub

    ''' <summary>Chiude la form corrente e ridà la taskbar a quella aperta prima.</summary>
    Public Sub Closed()
        If _forms.Count = 0 Then Exit Sub
        _forms.RemoveAt(_forms.Count - 1)
        If _forms.Count = 0 Then
            _mainForm = Nothing
        Else
            CurrentForm.Taskbar.UnFreeze()
        End If
    End Sub

    Public Sub TaskbarButton_Click(ByVal button As myForm.myFormTaskbar.typeButton)
        If Not IsNothing(CurrentForm) Then CurrentForm.TaskbarButton_Clicked(button)
    End Sub

End Module
