Imports System.Threading.Tasks

' Starts the web services stand-in (stubs/WebServices) on the port that tests/app.config gives
' the clients, with a work folder of its own, and stops it after the tests.
Public Class ServerWebServices
    Implements IDisposable
    ''' <summary>
    ''' A GUID gives each fixture its own temporary folder; the server writes uploads there, and
    ''' tests drop files such as crediti.txt into it.
    ''' </summary>
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "syveren-ws-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Processo As Process

    Public Sub New()
        Dim bin = AppDomain.CurrentDomain.BaseDirectory
        ' Walks four levels up from the test output folder, then reuses the name of the folder
        ' above that output folder to pick the server build with the same configuration.
        Dim exe = Path.GetFullPath(Path.Combine(bin, "..", "..", "..", "..", "stubs", "WebServices", "bin", New DirectoryInfo(bin).Parent.Name, "net48", "WebServices.exe"))
        ' The port is taken from the client proxy's URL, so the server listens where every
        ' generated client will call.
        Dim porta = New Uri(New WSUpload.Upload().Url).Port
        ' The arguments are the executable, the port and the work folder; output is redirected so
        ' the constructor can wait for the first line.
        Processo = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""", exe, porta, Cartella)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' ReadLine blocks until the server prints a line; Nothing means its output closed without
        ' one, so the process did not come up.
        If Processo.StandardOutput.ReadLine() Is Nothing Then Throw New InvalidOperationException("The web services stand-in did not start: " & exe)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The process is killed and waited for before the folder is deleted, so it no longer has
        ' files open inside it; Delete with True also removes subfolders such as upload.
        Processo.Kill()
        Processo.WaitForExit()
        Directory.Delete(Cartella, True)
    End Sub
End Class

''' <summary>
''' As a class fixture, one server is started for all tests here and disposed after the last one, so
''' files written by one test stay visible to the others.
''' </summary>
Public Class WebServicesTests
    Implements IClassFixture(Of ServerWebServices)
    Private ReadOnly Server As ServerWebServices

    Public Sub New(server As ServerWebServices)
        Me.Server = server
    End Sub

    ' Waits for the Completed event of an Async call.
    Private Shared Async Function Evento(Of T)(fine As TaskCompletionSource(Of T)) As Task(Of T)
        ' WhenAny returns whichever task finishes first; if the 30-second delay wins, Assert.Same
        ' fails, so a Completed event that never fires fails the test instead of hanging it.
        Assert.Same(fine.Task, Await Task.WhenAny(fine.Task, Task.Delay(30000)))
        Return fine.Task.Result
    End Function

    <Fact>
    Public Async Function LicenzaRifiutata() As Task
        Dim ws As New WSLicenze.Licenze
        Dim messaggio As String = Nothing
        Assert.False(ws.VerificaLicenza(New String() {"LIC-0001"}, "LIC-0002", "3", "SERVER1", messaggio))
        Assert.Contains("LIC-0002", messaggio)
        Dim fine As New TaskCompletionSource(Of WSLicenze.AttivaLicenzaCompletedEventArgs)
        ' The handler is attached before the Async call, so the Completed event cannot fire before
        ' it is listening.
        AddHandler ws.AttivaLicenzaCompleted, Sub(s, e) fine.SetResult(e)
        ws.AttivaLicenzaAsync(New String() {"LIC-0001"}, "LIC-0002", "3", "SERVER1", Nothing)
        Dim esito = Await Evento(fine)
        Assert.Equal(0, esito.Result.Rows.Count)
        Assert.Contains("LIC-0002", esito.Messaggio)
    End Function

    <Fact>
    Public Async Function Aggiornamenti() As Task
        Dim ws As New WSLiveUpdate.LiveUpdate
        Dim nuove = ws.CheckUpdate("3.0.0.0", "Contabilita=5.1.0.0;Paghe=2.0.1.0", 64).Tables(0)
        Assert.Equal({"Consolle 3.1.0.0", "Contabilita 5.2.0.0"}, nuove.Select().Select(Function(r) r("Applicazione") & " " & r("Versione")).ToArray())
        Dim fine As New TaskCompletionSource(Of WSLiveUpdate.CheckUpdateCompletedEventArgs)
        AddHandler ws.CheckUpdateCompleted, Sub(s, e) fine.SetResult(e)
        ' Sending the versions just returned as current leaves nothing to update.
        ws.CheckUpdateAsync("3.1.0.0", "Contabilita=5.2.0.0;Paghe=2.0.1.0", 64)
        Assert.Equal(0, (Await Evento(fine)).Result.Tables(0).Rows.Count)
    End Function

    <Fact>
    Public Async Function ContoPrepagatoNonPagato() As Task
        Dim ws As New WSPrepagato.Prepagato
        Assert.Equal(0, ws.elencoContoPrepagato("", ws.getTimeStamp(), "RSSMRA80A01H501U", "S").Tables(0).Rows.Count)
        Dim fine As New TaskCompletionSource(Of WSPrepagato.richiediVisuraCatastaleCompletedEventArgs)
        AddHandler ws.richiediVisuraCatastaleCompleted, Sub(s, e) fine.SetResult(e)
        ws.richiediVisuraCatastaleAsync("", ws.getTimeStamp(), "1", "CLI-1", New DataSet("Richiesta"))
        ' With no credit on file, the request is answered with Esito "KO".
        Assert.Equal("KO", (Await Evento(fine)).Result.Tables(0).Rows(0)("Esito"))
        ' A test puts credit in through the stand-in's work folder; then the request is charged.
        File.WriteAllText(Path.Combine(Server.Cartella, "crediti.txt"), "RSSMRA80A01H501U;CLI-1;5.00")
        ' A credit of 5.00 lets the request through, and the balance read next drops to 0.50, so
        ' 4.50 was charged.
        Assert.Equal("OK", ws.richiediVisuraCatastale("", ws.getTimeStamp(), "1", "CLI-1", New DataSet("Richiesta")).Tables(0).Rows(0)("Esito"))
        Assert.Equal("0.50", ws.elencoContoPrepagato("", ws.getTimeStamp(), "RSSMRA80A01H501U", "S").Tables(0).Rows(0)("Credito"))
    End Function

    <Fact>
    Public Async Function ImpresaPerPartitaIVA() As Task
        Dim ws As New WSASSI.ASSIWebService
        Dim trovate As New DataSet
        trovate.ReadXml(New StringReader(ws.RicercaAnagrafica_PartitaIVA("", ws.getTimeStamp(), "test", "CLI-2", "09876543217", "")))
        Assert.Equal("BIANCHI MARIO", trovate.Tables(0).Rows(0)("Denominazione"))
        Dim fine As New TaskCompletionSource(Of WSASSI.RicercaAnagrafica_PartitaIVACompletedEventArgs)
        AddHandler ws.RicercaAnagrafica_PartitaIVACompleted, Sub(s, e) fine.SetResult(e)
        ws.RicercaAnagrafica_PartitaIVAAsync("", ws.getTimeStamp(), "test", "CLI-2", "00000000000", "")
        Dim nessuna As New DataSet
        ' Even with no match the returned XML must describe a table, because Tables(0) is read
        ' before the row count is checked.
        nessuna.ReadXml(New StringReader((Await Evento(fine)).Result))
        Assert.Equal(0, nessuna.Tables(0).Rows.Count)
    End Function

    <Fact>
    Public Async Function LogCaricato() As Task
        Dim ws As New WSUpload.Upload
        ' A GUID in each payload makes the bytes unique, so the checks below find these two
        ' uploads among any other files in the folder.
        Dim primo = Text.Encoding.UTF8.GetBytes("primo log " & Guid.NewGuid().ToString())
        Dim secondo = Text.Encoding.UTF8.GetBytes("secondo log " & Guid.NewGuid().ToString())
        ws.UploadLog("chiave", "utente", "PC1", 7, "1.0.0.0", primo)
        Dim fine As New TaskCompletionSource(Of ComponentModel.AsyncCompletedEventArgs)
        AddHandler ws.UploadLogCompleted, Sub(s, e) fine.SetResult(e)
        ws.UploadLogAsync("chiave", "utente", "PC1", 7, "1.0.0.0", secondo)
        Assert.Null((Await Evento(fine)).Error)
        ' Calls made synchronously and through UploadLogAsync both write their files into the
        ' upload subfolder of the server's work folder.
        Dim caricati = Directory.GetFiles(Path.Combine(Server.Cartella, "upload")).Select(Function(f) File.ReadAllBytes(f)).ToList()
        Assert.Contains(caricati, Function(b) b.SequenceEqual(primo))
        Assert.Contains(caricati, Function(b) b.SequenceEqual(secondo))
    End Function
End Class
