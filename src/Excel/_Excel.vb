Imports Infragistics.Documents.Excel
Namespace Excel
Public Module _Excel

#Region "Variabili Costanti"
    Public Const FormatExcel_Importi As String = "###,##0.00 €"
    Public Const FormatExcel_Importi_formatted As String = """€"" #,##0.00;""€"" [Red]-#,##0.00"
    Public Const FormatExcel_Percentuale As String = "###,##0.00"
    Public Const FormatExcel_Tempi As String = "###,##0.00"
    Public Const FormatExcel_Numeri As String = "###,##0.00"
    Public Const FormatExcel_Data As String = "dd/MM/yyyy"
    Public Const FormatExcel_Ora As String = "HH:mm"
    Public Const FormatExcel_DataOra As String = FormatExcel_Data & " " & FormatExcel_Ora
#End Region

#Region "SalvaExcel"

    ''' <summary>
    ''' Salva l'oggetto Workbook su un file Excel
    ''' </summary>
    ''' <param name="xExcel">Workbook da salvare</param>
    ''' <param name="cartella">Cartella di destinazione</param>
    ''' <param name="nome">Nome della file</param>
    ''' <param name="open">Aprire il file dopo il salvataggio</param>
    ''' <returns>True se salvataggio proprio, False altrimenti</returns>
    Public Function SalvaExcel(ByVal xExcel As Workbook, ByVal cartella As String, ByVal nome As String, Optional ByVal open As Boolean = True) As Boolean
        If Not System.IO.Directory.Exists(cartella) Then
            ' creao directory
            System.IO.Directory.CreateDirectory(cartella)
        End If
        If IsNothing(xExcel) Then Return False
        Dim Salvato As Boolean = False
        Dim Uscita As Boolean = False
        Dim nomeFile As String = System.IO.Path.Combine(cartella, nome & "_" & Now.ToString("yyyyMMdd_HHmmss") & ".xls")
        While Not Uscita
            Try
                xExcel.Save(nomeFile)
                Uscita = True
                Salvato = True

            Catch ioex As System.IO.IOException
                Select Case Generico.MessageBox.Show("Attenzione, il file non è stato salvato." & vbCrLf & _
                                             "Il file potrebbe essere già aperto. Chiuderlo e cliccare su 'Riprova'.", Windows.Forms.MessageBoxButtons.RetryCancel)
                    Case Windows.Forms.DialogResult.Retry

                    Case Windows.Forms.DialogResult.Cancel
                        Uscita = True
                End Select

            Catch ex As Exception
                Generico.MessageBox.Show("Errore non gestito: " & ex.Message & vbCrLf & ex.StackTrace)
                Uscita = True
            End Try
        End While

        If Salvato Then
            If open Then
                Dim Proc As New System.Diagnostics.Process
                Proc.StartInfo.FileName = nomeFile
                Proc.StartInfo.UseShellExecute = True
                Proc.Start()
            End If
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "Trova Lettera Colonna"

    ''' <summary>
    ''' Trova la lettera della colonna corrispondente alla colonna indicata.
    ''' Gestisce le colonne fino a ZZ
    ''' </summary>
    ''' <param name="indexColonna">Indice della colonna</param>
    ''' <param name="baseZero">Indica se ci stiamo riferendo ad un indice base 0. ex: 0 - A</param>
    ''' <returns>La lettera corrispondente</returns>
    Public Function TrovaLetteraColonna(ByVal indexColonna As Integer, Optional ByVal baseZero As Boolean = False) As String
        TrovaLetteraColonna = String.Empty

        If baseZero Then indexColonna += 1

        TrovaLetteraColonna = Chr(IIf(indexColonna Mod 26 > 0, indexColonna Mod 26, 26) + 64)
        If Math.Ceiling(indexColonna / 26) > 1 Then
            TrovaLetteraColonna = Chr(Math.Ceiling(indexColonna / 26) - 1 + 64) & TrovaLetteraColonna
        End If
    End Function

#End Region

End Module
End Namespace
