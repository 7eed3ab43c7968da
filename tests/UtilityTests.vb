Imports System.Threading

Public Class UtilityTests
    ' Codice fiscale, partita IVA, amounts in words, text/number/date/colour helpers,
    ' keyed collection, running programs and culture.

    <Fact>
    Public Sub CodiceFiscaleDaDati()
        ' Sets the Italian culture first, so date strings such as "01/01/1980" are read day first
        ' before any code is built from them.
        Applicazioni.SetCultureInfo_ITA()
        Assert.Equal("RSSMRA80A01H501U", New clsCodiceFiscale("Rossi", "Mario", "M", "01/01/1980", "H501").CodiceFiscale)
        Assert.Equal("BNCLRA85M52F205I", New clsCodiceFiscale("Bianchi", "Laura", "F", "12/08/1985", "F205").CodiceFiscale)
    End Sub

    <Fact>
    Public Sub CodiceFiscaleControlloEDecodifica()
        Applicazioni.SetCultureInfo_ITA()
        Dim cf As New clsCodiceFiscale("bnclra85m52f205i", False)
        Assert.True(cf.Valido)
        ' CheckData needs the sex as well, because for a woman 40 is added to the birth day: the
        ' code holds 52 for the 12th.
        Assert.True(cf.CheckCognome("Bianchi") AndAlso cf.CheckNome("Laura") AndAlso cf.CheckData("12/08/1985", "F") AndAlso cf.CheckSesso("F"))
        Assert.False(cf.CheckNome("Paola"))
        Assert.Equal("12/08/1985", cf.DataNascita)
        Assert.Equal("F", cf.Sesso)
        Assert.Equal("F205", cf.ComuneNascita)
    End Sub

    <Fact>
    Public Sub PartitaIVA()
        ' The last of the 11 digits is a check digit, so changing only that digit, as below, makes
        ' the number invalid.
        Dim p As New clsPartitaIVA("00743110157")
        Assert.True(p.Valido AndAlso p.Controlla())
        ' With True an invalid number is reported through Valido and MessaggioErrore instead of
        ' the ArgumentException the one-argument form throws.
        Dim q As New clsPartitaIVA("00743110158", True)
        Assert.False(q.Valido)
        Assert.Equal("Partita IVA non corretta", q.MessaggioErrore)
    End Sub

    <Fact>
    Public Sub ImportoInLettere()
        Applicazioni.SetCultureInfo_ITA()
        ' The amount is a string with a comma decimal, as the Italian culture writes it; the
        ' integer part is spelled out and the cents stay as digits after the slash.
        Assert.Equal("milleduecentotrentaquattro / 56", Numeri.EuroInLettere("1234,56"))
        Assert.Equal("unmilioneventunomilacentoventotto / 05", Stringhe.EuroInLettere("1021128,05"))
    End Sub

    <Fact>
    Public Sub Stringhe_()
        Assert.Equal("x", Stringhe.Assegna(DBNull.Value, "x"))
        Assert.True(Stringhe.CheckNull(Nothing))
        ' "Ciao mondo" is exactly 10 characters yet the result is "Ciao...", so the three dots
        ' count toward the limit and the cut falls at the end of a word.
        Assert.Equal("<b>Ciao...</b>", Stringhe.TroncaHTML("<b>Ciao mondo bello</b>", 10, True))
        ' Tags are kept and do not count toward the 20: the visible text up to "due" is 16
        ' characters, and adding " e" plus the dots would pass the limit.
        Assert.Equal("<p>Riga uno<br>riga <img src=""a.png"">due...</p>", Stringhe.TroncaHTML("<p>Riga uno<br>riga <img src=""a.png"">due e tre</p>", 20, True))
        Assert.Equal("Ciao...", Stringhe.TroncaTEXT("Ciao mondo bello", 10, True))
        Assert.Equal("Ciao mondo", Stringhe.TogliHTML("<p>Ciao <i>mondo</i></p>"))
        Assert.Equal("a &amp; &lt;b&gt;", Stringhe.HTMLEncode("a & <b>"))
        ' Bytes 1 and 171 become "01" and "AB", two upper-case hex digits each, after a "0x"
        ' prefix that HexStringToBytes reads back.
        Assert.Equal("0x01AB", Stringhe.ByteToHexString(New Byte() {1, 171}))
        Assert.Equal(New Byte() {1, 171}, Stringhe.HexStringToBytes("0x01AB"))
        Assert.Equal("512 B", Stringhe.FormattaByte(512))
        ' 2097152 is 2 × 1024 × 1024, so the unit steps are powers of 1024.
        Assert.Equal("2 MB", Stringhe.FormattaByte(2097152))
        Assert.Equal("2 Mb", Stringhe.FormattaBit(2097152, Stringhe.typeByte.MegaByte))
        Using f As New Font(FontFamily.GenericSansSerif, 10)
            Assert.True(Stringhe.MeasureString("Ciao mondo", f).Width > Stringhe.MeasureString("Ciao", f).Width)
        End Using
        Assert.Matches(Stringhe.RegularExpressionConstant("COD_FIS"), "RSSMRA80A01H501U")
        Assert.Matches(Stringhe.RegularExpression(Stringhe.typeRegularExpression.EMAIL), "mario.rossi@example.it")
        Assert.DoesNotMatch(Stringhe.RegularExpression(Stringhe.typeRegularExpression.CAP), "1234")
    End Sub

    <Fact>
    Public Sub NumeriDateColori()
        ' 2.5 gives 3, so midpoints round away from zero, not to the even value that Math.Round
        ' gives by default.
        Assert.Equal(3.0, Numeri.Round(2.5))
        Assert.Equal(1.24, Numeri.Round(1.2351, 2))
        Assert.Equal("0", Numeri.Nz(DBNull.Value))
        ' A blank string counts as empty and yields the fallback "7"; with no fallback, DBNull
        ' yields "0".
        Assert.Equal("7", Numeri.Nz(" ", "7"))
        Dim r = Numeri.Random(5, 8)
        ' The upper bound 8 is exclusive, so results lie from 5 to 7.
        Assert.InRange(r, 5, 7)
        Assert.Equal("05032024", Data.DataToGGMMAAAA(New Date(2024, 3, 5)))
        Assert.Equal(New Date(2024, 3, 5), Data.GGMMAAAAToData("05032024"))
        Assert.Equal(New Date(2024, 3, 5), Data.AAAAMMGGToData(Data.DataToAAAAMMGG(New Date(2024, 3, 5))))
        Assert.True(Data.DataVuota(DBNull.Value))
        Assert.False(Data.DataVuota(New Date(2024, 3, 5)))
        Assert.Equal(New TimeSpan(8, 30, 15), Data.StringToTimeSpan("08:30:15"))
        Assert.Equal("08:30", Data.TimeSpanToString(New TimeSpan(8, 30, 15)))
        Assert.Equal("FF8000", Colori.RGBtoEsadecimale(255, 128, 0))
        Assert.Equal("00FF00", Colori.ColorToEsadecimale(Colori.EsadecimaleToColor("00FF00")))
        ' Compared through ToArgb because Color equality also looks at how the colour was created,
        ' not only its channels.
        Assert.Equal(Color.FromArgb(255, 128, 0).ToArgb, Colori.EsadecimaleToColor("FF8000").ToArgb)
    End Sub

    <Fact>
    Public Sub SSCollection_()
        Dim c As New SSCollection
        ' The key " a " is trimmed to "a", and the third argument inserts it at position 0, ahead
        ' of "b" and "c".
        Assert.True(c.Add("b", 2) AndAlso c.Add("c", 3) AndAlso c.Add(" a ", 1, 0))
        Assert.False(c.Add("b", 9))
        Assert.Equal("a", c.KeyAt(0))
        Assert.True(c.ModifyKey("c", " d ") AndAlso c.ModifyValue("d", 4))
        ' A key that trims to empty is refused, just as a duplicate key is refused with False
        ' rather than an exception.
        Assert.False(c.ModifyKey("d", " "))
        c.SortKey(SSCollection.Direzione.Decrescente)
        ' The keys are now a, b, d, so descending order puts "d" first.
        Assert.Equal("d", c.KeyAt(0))
        Assert.Equal(4, c.Value("d"))
        Assert.True(New SSCollection().SortKey())
        Assert.True(c.Remove("b"))
        Assert.Equal(2, c.Count)
        ' After "b" is removed the order is d, a, so position 1 holds the value 1 of "a".
        Assert.Equal(1, c.ValueAt(1))
    End Sub

    <Fact>
    Public Sub ApplicazioniECultura()
        Assert.True(Applicazioni.ExeIsOpen(Process.GetCurrentProcess().ProcessName))
        Assert.False(Applicazioni.ExeIsOpen("programma_che_non_esiste_123"))
        Applicazioni.SetCultureInfo_ITA()
        Assert.Equal("it-IT", Thread.CurrentThread.CurrentCulture.Name)
        ' These formats hold only because the culture was set just above: under it-IT the
        ' thousands separator is a dot and the decimal separator a comma.
        Assert.Equal("1.234,50", (1234.5).ToString("N"))
        Assert.Equal("05/03/2024", New Date(2024, 3, 5).ToShortDateString)
    End Sub

    ' Rules and error paths

    <Fact>
    Public Sub OraSenzaMinutiRifiutata()
        Assert.Throws(Of InvalidCastException)(Function() Data.StringToTimeSpan("12"))
        Assert.Throws(Of InvalidCastException)(Function() Data.StringToTimeSpan("24:00"))
    End Sub

    <Fact>
    Public Sub CodiceFiscaleOmocodiaECarattereDiControllo()
        ' Letters replace digits in an omocode (M for 1 here), and ComuneNascita decodes the place
        ' code back to digits.
        Dim omo As New clsCodiceFiscale("RSSMRA80A01H50MM", True)
        Assert.True(omo.Valido)
        Assert.Equal("H501", omo.ComuneNascita)
        Dim errato As New clsCodiceFiscale("RSSMRA80A01H501X", True)
        Assert.False(errato.Valido)
        Assert.Contains("-U-", errato.MessaggioErrore)
        Assert.True(errato.CheckCognome("Rossi"))
        ' A passing Check method does not reset Valido.
        Assert.False(errato.Valido)
        Assert.Throws(Of ArgumentException)(Function() New clsCodiceFiscale("RSSMRA80A01H501X"))
        Assert.Equal("La lunghezza del codice fiscale deve essere di 16 caratteri.", New clsCodiceFiscale("RSSMRA80A01", True).MessaggioErrore)
        ' Month letter B with day 30 is an impossible date, reported by a message about the day.
        Assert.Contains("giorno", New clsCodiceFiscale("RSSMRA80B30H501U", True).MessaggioErrore)
    End Sub

    <Fact>
    Public Sub PartitaIVALunghezzaEUfficio()
        Assert.Equal("La Partita IVA deve essere composta da 11 cifre", New clsPartitaIVA("0074311015", True).MessaggioErrore)
        Assert.Throws(Of ArgumentException)(Function() New clsPartitaIVA("00743110158"))
        Assert.False(New clsPartitaIVA("0O743110157", True).Valido)
        ' This number fails with a different message from the check-digit failure in PartitaIVA.
        Assert.Equal("Partita Iva errata", New clsPartitaIVA("00743111107", True).MessaggioErrore)
    End Sub
End Class
