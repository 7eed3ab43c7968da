' STAND-IN: the operations of the five services (see Program.vb). Each public method answers the
' operation of the same name. Published data comes from dati.xml; what callers send, and the
' credit a test puts in, lives in the work folder:
'   crediti.txt  lines "CodiceFiscale;CodiceCliente;Credito" (only a test writes it; with no line
'                for a customer the billing services answer unpaid)
'   addebiti.txt lines "Id;CodiceCliente;Prodotto;Costo" (requests charged, written here)
'   stats.txt, anagrafiche.txt, upload\ (statistics, register requests, one file per uploaded log)
Imports System.Globalization

Public MustInherit Class Servizio
    Public Function checkConnection() As Boolean
        Return True
    End Function

    ' True when the client is at least the minimum version published for this service.
    Public Function checkVersion(clientVersion As String) As Boolean
        Dim minima = Dati.Tables("Servizio").Select("Nome = '" & Me.GetType().Name & "'")
        Return minima.Length = 0 OrElse Versione(clientVersion) >= Versione(minima(0)("VersioneMinima"))
    End Function

    Public Function getTimeStamp() As String
        Return DateTime.Now.ToString("yyyyMMddHHmmss")
    End Function

    Protected Shared Function Versione(testo As String) As Version
        Dim v As Version = Nothing
        Return If(Version.TryParse(If(testo, "").Trim() & If(If(testo, "").Contains("."), "", ".0"), v), v, New Version(0, 0))
    End Function

    Protected Shared Function Q(testo As String) As String
        Return If(testo, "").Replace("'", "''")
    End Function

    Protected Shared Function Righe(nome As String) As String()()
        Dim p = Path.Combine(Lavoro, nome)
        Return If(File.Exists(p), File.ReadAllLines(p), New String() {}).Where(Function(l) l.Trim() <> "").Select(Function(l) l.Split(";"c)).ToArray()
    End Function

    Protected Shared Function Costo(listino As String, prodotto As String) As Decimal
        Dim r = Dati.Tables("Prodotto").Select("Listino = '" & Q(listino) & "' AND Nome = '" & Q(prodotto) & "'")
        If r.Length = 0 Then Throw New ArgumentException("Prodotto sconosciuto: " & prodotto)
        Return Decimal.Parse(r(0)("Costo"), CultureInfo.InvariantCulture)
    End Function

    ' Credit put in for the customer less what has been charged to it.
    Protected Shared Function Residuo(codiceCliente As String) As Decimal
        Return Righe("crediti.txt").Where(Function(c) c(1) = codiceCliente).Sum(Function(c) Decimal.Parse(c(2), CultureInfo.InvariantCulture)) -
               Righe("addebiti.txt").Where(Function(a) a(1) = codiceCliente).Sum(Function(a) Decimal.Parse(a(3), CultureInfo.InvariantCulture))
    End Function

    ' Charges the product to the customer if its credit covers it; returns the charge's id, or 0 (unpaid).
    Protected Shared Function Addebita(codiceCliente As String, listino As String, prodotto As String) As Integer
        Dim prezzo = Costo(listino, prodotto)
        If Residuo(codiceCliente) < prezzo Then Return 0
        Dim id = Righe("addebiti.txt").Length + 1
        File.AppendAllText(Path.Combine(Lavoro, "addebiti.txt"), String.Join(";", id, codiceCliente, prodotto, prezzo.ToString(CultureInfo.InvariantCulture)) & vbLf)
        Return id
    End Function

    Protected Shared Function Tabella(nome As String, ParamArray colonne() As String) As DataTable
        Dim t As New DataTable(nome)
        For Each c In colonne
            t.Columns.Add(c)
        Next
        Return t
    End Function

    Protected Shared Function Insieme(nome As String, t As DataTable) As DataSet
        Dim ds As New DataSet(nome)
        ds.Tables.Add(t)
        ds.AcceptChanges()
        Return ds
    End Function

    ' A DataSet as the services' string answers carry it: XML with its schema, so even an empty
    ' result reads back with its tables.
    Protected Shared Function Testo(ds As DataSet) As String
        Dim sw As New StringWriter
        ds.WriteXml(sw, XmlWriteMode.WriteSchema)
        Return sw.ToString()
    End Function

    Protected Shared Function Scelte(tabella As String, filtro As String) As DataTable
        Dim t = Dati.Tables(tabella).Clone()
        For Each r In Dati.Tables(tabella).Select(filtro)
            t.ImportRow(r)
        Next
        Return t
    End Function
End Class

' Licence server stand-in: it always refuses.
Public Class Licenze
    Inherits Servizio

    Public Function VerificaLicenza(LicenzeAttivate() As String, NuovaLicenza As String, IdFamiglia As String, NomeServer As String, ByRef Messaggio As String) As Boolean
        Messaggio = Rifiuto(NuovaLicenza, NomeServer)
        Return False
    End Function

    Public Function AttivaLicenza(LicenzeAttivate() As String, NuovaLicenza As String, IdFamiglia As String, NomeServer As String, ByRef Messaggio As String) As DataTable
        Messaggio = Rifiuto(NuovaLicenza, NomeServer)
        Return OttieniDatiLicenza(LicenzeAttivate, NomeServer)
    End Function

    Public Function OttieniDatiLicenza(CodiciLicenza() As String, NomeServer As String) As DataTable
        Return Tabella("Licenze", "CodiceLicenza", "IdFamiglia", "NomeServer", "Scadenza")
    End Function

    Private Function Rifiuto(licenza As String, server As String) As String
        Return "Licenza '" & licenza & "' non valida per il server '" & server & "': nessuna licenza attivata."
    End Function
End Class

' Update server stand-in: compares the caller's versions with the published ones (table Pubblicata).
Public Class LiveUpdate
    Inherits Servizio

    Public Sub SendStats(guid As String, stats As String)
        File.AppendAllText(Path.Combine(Lavoro, "stats.txt"), guid & vbTab & stats & vbLf)
    End Sub

    Public Function CheckUpdate(ConsolleVersion As String, AppList As String, OsArchitecture As Integer) As DataSet
        Return Nuove(ConsolleVersion, AppList, OsArchitecture, "Update", False)
    End Function

    Public Function CheckUpdateTest(ConsolleVersion As String, AppList As String, OsArchitecture As Integer) As DataSet
        Return Nuove(ConsolleVersion, AppList, OsArchitecture, "Update", True)
    End Function

    Public Function CheckInstall(ConsolleVersion As String, AppList As String, OsArchitecture As Integer) As DataSet
        Return Nuove(ConsolleVersion, AppList, OsArchitecture, "Install", False)
    End Function

    Public Function CheckInstallTest(ConsolleVersion As String, AppList As String, OsArchitecture As Integer) As DataSet
        Return Nuove(ConsolleVersion, AppList, OsArchitecture, "Install", True)
    End Function

    Public Function CheckGlobalVersion() As DataSet
        Return Pubblicate("Update", -1, False)
    End Function

    Public Function CheckGlobalVersionOSA(osArchitecture As Integer) As DataSet
        Return Pubblicate("Update", osArchitecture, False)
    End Function

    Public Function CheckGlobalVersionTest(osArchitecture As Integer) As DataSet
        Return Pubblicate("Update", osArchitecture, True)
    End Function

    Public Function CheckGlobalInstallOSA(osArchitecture As Integer) As DataSet
        Return Pubblicate("Install", osArchitecture, False)
    End Function

    Public Function CheckGlobalInstallTest(osArchitecture As Integer) As DataSet
        Return Pubblicate("Install", osArchitecture, True)
    End Function

    ' Published versions of the kind for the architecture (0 in the data: any; -1 asked: all),
    ' with the test channel's only when asked.
    Private Function Pubblicate(tipo As String, architettura As Integer, test As Boolean) As DataSet
        Return Insieme("Versioni", Scelte("Pubblicata", "Tipo = '" & tipo & "'" &
            If(architettura < 0, "", " AND (Architettura = '0' OR Architettura = '" & architettura & "')") &
            If(test, "", " AND Test = 'false'")))
    End Function

    ' AppList is "Applicazione=versione;..." and ConsolleVersion the version of the application
    ' "Consolle". Updates: published versions newer than the installed ones; installs: also the
    ' published applications that are not installed.
    Private Function Nuove(consolle As String, appList As String, architettura As Integer, tipo As String, test As Boolean) As DataSet
        Dim installate As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {{"Consolle", consolle}}
        For Each voce In If(appList, "").Split(";"c).Select(Function(v) v.Split("="c)).Where(Function(v) v.Length = 2)
            installate(voce(0).Trim()) = voce(1)
        Next
        Dim ds = Pubblicate(tipo, architettura, test)
        For Each r As DataRow In ds.Tables(0).Select()
            Dim v As String = Nothing
            If If(installate.TryGetValue(r("Applicazione"), v), Versione(r("Versione")) <= Versione(v), tipo = "Update") Then r.Delete()
        Next
        ds.AcceptChanges()
        Return ds
    End Function
End Class

' Prepaid account stand-in (billing): accounts and credit only as a test put them in crediti.txt.
Public Class Prepagato
    Inherits Servizio

    Public Function elencoContoPrepagato(Auth As String, TimeStamp As String, CodiceFiscale As String, FlagAttivato As String) As DataSet
        Dim t = Tabella("Conto", "CodiceFiscale", "CodiceCliente", "Credito")
        For Each c In Righe("crediti.txt").Where(Function(r) r(0) = CodiceFiscale).Select(Function(r) r(1)).Distinct()
            t.Rows.Add(CodiceFiscale, c, Residuo(c).ToString(CultureInfo.InvariantCulture))
        Next
        Return Insieme("ContiPrepagati", t)
    End Function

    Public Function elencoContoPrepagatoXml(Auth As String, TimeStamp As String, CodiceFiscale As String, FlagAttivato As String) As String
        Return Testo(elencoContoPrepagato(Auth, TimeStamp, CodiceFiscale, FlagAttivato))
    End Function

    Public Function elencoContoPrepagatoPsw(Auth As String, TimeStamp As String, CodiceFiscale As String, Password As String, FlagAttivato As String) As DataSet
        Return elencoContoPrepagato(Auth, TimeStamp, CodiceFiscale, FlagAttivato)
    End Function

    Public Function elencoContoPrepagatoPswXml(Auth As String, TimeStamp As String, CodiceFiscale As String, Password As String, FlagAttivato As String) As String
        Return elencoContoPrepagatoXml(Auth, TimeStamp, CodiceFiscale, FlagAttivato)
    End Function

    Public Function elencoContoPrepagatoPswNE(Auth As String, TimeStamp As String, CodiceFiscale As String, PasswordNotEncrypted As String, FlagAttivato As String) As DataSet
        Return elencoContoPrepagato(Auth, TimeStamp, CodiceFiscale, FlagAttivato)
    End Function

    Public Function elencoContoPrepagatoPswNEXml(Auth As String, TimeStamp As String, CodiceFiscale As String, PasswordNotEncrypted As String, FlagAttivato As String) As String
        Return elencoContoPrepagatoXml(Auth, TimeStamp, CodiceFiscale, FlagAttivato)
    End Function

    ' Charges a land-registry search to the customer; refused when the credit does not cover it.
    Public Function richiediVisuraCatastale(Auth As String, TimeStamp As String, IdApplicazione As String, CodiceCliente As String, Richiesta As DataSet) As DataSet
        Dim t = Tabella("Esito", "Esito", "IdRichiesta", "Messaggio")
        Dim id = Addebita(CodiceCliente, "Prepagato", "VisuraCatastale")
        If id = 0 Then t.Rows.Add("KO", "0", "Credito insufficiente") Else t.Rows.Add("OK", id, "Richiesta accettata")
        Return Insieme("Visura", t)
    End Function

    Public Function ottieniCostoVisuraCatastale(Auth As String, TimeStamp As String, ProductName As String) As DataSet
        Return Insieme("Costo", Scelte("Prodotto", "Listino = 'Prepagato' AND Nome = '" & Q(ProductName) & "'"))
    End Function

    Public Function ottieniStatoVisuraCatastale(Auth As String, TimeStamp As String, CodiceCliente As String, IdRichiesta As Integer) As DataSet
        Dim t = Tabella("Stato", "IdRichiesta", "Stato")
        t.Rows.Add(IdRichiesta, If(Righe("addebiti.txt").Any(Function(a) a(0) = CStr(IdRichiesta) AndAlso a(1) = CodiceCliente), "Accettata", "Inesistente"))
        Return Insieme("Stato", t)
    End Function
End Class

' Company register stand-in: searches the companies of table Impresa; answers are DataSet XML with schema.
Public Class ASSI
    Inherits Servizio

    Public Function RicercaAnagrafica_Denominazione(auth As String, timeStamp As String, software As String, codiceCliente As String, denominazione As String, Cciaa As String, soloSediLegali As Boolean, soloImpreseRegistrate As Boolean) As String
        Return Cerca("Denominazione LIKE '%" & Q(denominazione) & "%'" &
                     If(soloSediLegali, " AND SedeLegale = 'true'", "") & If(soloImpreseRegistrate, " AND Registrata = 'true'", ""), Cciaa)
    End Function

    Public Function RicercaAnagrafica_CodiceFiscale(auth As String, timeStamp As String, software As String, codiceCliente As String, codiceFiscale As String, Cciaa As String) As String
        Return Cerca("CodiceFiscale = '" & Q(codiceFiscale) & "'", Cciaa)
    End Function

    Public Function RicercaAnagrafica_PartitaIVA(auth As String, timeStamp As String, software As String, codiceCliente As String, partitaIVA As String, Cciaa As String) As String
        Return Cerca("PartitaIVA = '" & Q(partitaIVA) & "'", Cciaa)
    End Function

    Public Function RicercaAnagrafica_NumeroREA(auth As String, timeStamp As String, software As String, codiceCliente As String, numeroREA As String, Cciaa As String) As String
        Return Cerca("NumeroREA = '" & Q(numeroREA) & "'", Cciaa)
    End Function

    ' Records a request for a company's full record; returns the request's id.
    Public Function RichiestaAnagrafica(auth As String, timeStamp As String, software As String, codiceCliente As String, codiceFiscale As String, naturaGiuridica As String, idRicerca As Integer, idProgressivoAnagrafica As Integer) As String
        If Dati.Tables("Impresa").Select("CodiceFiscale = '" & Q(codiceFiscale) & "'").Length = 0 Then Throw New ArgumentException("Nessuna impresa con codice fiscale " & codiceFiscale)
        Dim id = Righe("anagrafiche.txt").Length + 1
        File.AppendAllText(Path.Combine(Lavoro, "anagrafiche.txt"), id & ";" & codiceFiscale & ";" & codiceCliente & vbLf)
        Return CStr(id)
    End Function

    Public Function RequestStatus(Auth As String, TimeStamp As String, software As String, idRichiesta As String) As String
        Return If(Richiesta(idRichiesta) Is Nothing, "Inesistente", "Evasa")
    End Function

    Public Function Download(Auth As String, TimeStamp As String, software As String, idRichiesta As String) As String
        Dim r = Richiesta(idRichiesta)
        If r Is Nothing Then Throw New ArgumentException("Richiesta inesistente: " & idRichiesta)
        Return Cerca("CodiceFiscale = '" & Q(r(1)) & "'", "")
    End Function

    Public Function GetListinoPrepagato(Auth As String, TimeStamp As String, software As String) As String
        Return Testo(Insieme("Listino", Scelte("Prodotto", "Listino = 'ASSI'")))
    End Function

    ' Charges a search to the customer: "OK;<id>", or "KO;Credito insufficiente" (unpaid).
    Public Function AddebitaCostoRicerca(Auth As String, TimeStamp As String, software As String, codiceCliente As String) As String
        Dim id = Addebita(codiceCliente, "ASSI", "Ricerca")
        Return If(id = 0, "KO;Credito insufficiente", "OK;" & id)
    End Function

    Private Function Cerca(filtro As String, cciaa As String) As String
        Return Testo(Insieme("Ricerca", Scelte("Impresa", filtro & If(String.IsNullOrEmpty(cciaa), "", " AND Cciaa = '" & Q(cciaa) & "'"))))
    End Function

    Private Function Richiesta(id As String) As String()
        Return Righe("anagrafiche.txt").FirstOrDefault(Function(r) r(0) = id)
    End Function
End Class

' Log upload stand-in: keeps each log it is sent as one file in the work folder's upload\.
Public Class Upload
    Public Sub UploadLog(authKey As String, userId As String, machineName As String, appId As Integer, appVersion As String, log() As Byte)
        Dim cartella = Directory.CreateDirectory(Path.Combine(Lavoro, "upload")).FullName
        File.WriteAllBytes(Path.Combine(cartella, String.Format("{0:00000}_{1}.log", Directory.GetFiles(cartella).Length + 1, appId)), If(log, New Byte() {}))
    End Sub
End Class
