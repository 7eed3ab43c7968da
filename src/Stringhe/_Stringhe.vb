' Offers shared helpers for validating, formatting and transforming strings, centred on a table of
' regular-expression patterns that an enum selects by member or by name. The rest are standalone
' conversions: null and empty-date tests, Italian amount-to-words, byte-count formatting,
' word-boundary truncation of plain text and of HTML with its open tags re-closed, and hex/byte
' conversion. Several routines build on others here: TroncaHTML strips tags through TogliHTML,
' FormattaBit reuses FormattaByte, and RegularExpression resolves its pattern through
' RegularExpressionConstant. A separate module toggles the sunken border of a form's MDI client
' area through Win32 window styles.
Imports System.IO
Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports SyveRen.Numeri._Numeri
Imports SyveRen.Dizionari._Dizionari
Imports SyveRen.Collezioni._Collezioni
Imports SyveRen.Varie._Varie
Imports SyveRen.Db._Db
Imports SyveRen.Data._Data
Imports SyveRen.Serializzazione._Serializzazione
Imports SyveRen.CollegamentiRapidi._attributi
Imports System.Linq

Namespace Stringhe
Public Module _Stringhe
    ''' <summary>
    ''' Base for the binary units: each step up in FormattaByte divides by another power of 1024.
    ''' </summary>
    Private Const KB As Long = 1024
    ''' <summary>
    ''' Units a caller can force through the FormattaByte and FormattaBit overloads that take a
    ''' typeByte, instead of letting the size pick one.
    ''' </summary>
    Public Enum typeByte
        [Byte]
        KiloByte
        MegaByte
        GigaByte
        TeraByte
        PetaByte

    End Enum
    ''' <summary>
    ''' Keys for RegularExpressionConstant; the string overload matches these member names exactly,
    ''' so renaming a member changes which strings resolve.
    ''' </summary>
    Public Enum typeRegularExpression
        EMAIL 'Non ammette caratteri accentati e speciali (fatta eccezione per ; . -) al primo o ultimo posto.
        CAP
        PROV
        COD_FIS
        PAR_IVA
        DATA
        DATAORA
        ORA
        IBAN
        NUM_CEL
        NUM_TEL
        WWW
        INT_POS
        INT_NEG
        DOU_POS
        DOU_NEG
        VBCRLF
    End Enum
    ''' <summary>
    ''' Matches only the line feed, so a CRLF pair is found at its LF.
    ''' </summary>
    Public Const regex_VbCrLf As String = "\n"
    Public Const regex_Mail As String = "^[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
    Public Const regex_CAP As String = "^\d{5}$"
    Public Const regex_Provincia As String = "^[a-zA-Z]{2}$"
    ''' <summary>
    ''' Digit positions also accept the letters L to V, which stand in for digits, and the empty
    ''' alternative lets the middle three-character group be absent.
    ''' </summary>
    Public Const regex_CodiceFiscale As String = "^[a-zA-Z]{6}[0-9lmnpqrstuvLMNPQRSTUV]{2}[a-zA-Z][0-9lmnpqrstuvLMNPQRSTUV]{2}[a-zA-Z](?:[0-9lmnpqrstuvLMNPQRSTUV]{3}|)[a-zA-Z]$"
    Public Const regex_PartitaIva As String = "^\d{11}$"
    ''' <summary>
    ''' Day, month and year may be separated by slash, hyphen or dot; the pattern checks only the
    ''' shape, not that the date exists.
    ''' </summary>
    Public Const regex_Data As String = "^\d{2}[\/\-\.]\d{2}[\/\-\.]\d{4}$"
    Public Const regex_DataOra As String = "^\d{2}[\/\-\.]\d{2}[\/\-\.]\d{4}\s{1}\d{2}[:\.]\d{2}$"
    ''' <summary>
    ''' Sortable date-time shape yyyy-MM-ddTHH:mm:ss; it has no typeRegularExpression member and is
    ''' reachable only by this constant.
    ''' </summary>
    Public Const regex_DataOraInternazionale As String = "^\d{4}(?:-\d{2}){2}T(?:\d{2}\:){2}\d{2}$"
    Public Const regex_Ora As String = "^[0-2]\d[:\.][0-5]\d$"
    ''' <summary>
    ''' Two alternatives: the grouped form with an optional space or hyphen between blocks, and the
    ''' compact 27-character form.
    ''' </summary>
    Public Const regex_IBAN As String = "IT\d{2}[\s-]{0,1}[a-zA-Z]\d{3}[\s-]{0,1}\d{4}[\s-]{0,1}\d{3}[a-zA-Z0-9][\s-]{0,1}[a-zA-Z0-9]{4}[\s-]{0,1}[a-zA-Z0-9]{4}[\s-]{0,1}[a-zA-Z0-9]{3}|IT\d{2}[a-zA-Z]\d{10}[a-zA-Z0-9]{12}"
    Public Const regex_CodiceCatastale As String = "^[A-Z]\d{3}$"
    ''' <summary>
    ''' Every group is optional and named, so callers read parts such as domain, path, ext or qrystr
    ''' from Match.Groups.
    ''' </summary>
    Public Const regex_WWW As String = "(?:(?<protocol>http(?:s?)|ftp)(?:\:\/\/))?(?:(?<usrpwd>\w+\:\w+)(?:\@))?(?<domain>[^/\r\n\:]+)?(?<port>\:\d+)?(?<path>(?:\/.*)*\/)?(?<filename>.*?\.(?<ext>\w{2,4}))?(?<qrystr>\??(?:\w+\=[^\#]+)(?:\&?\w+\=\w+)*)*(?<bkmrk>\#.*)?"
    ''' <summary>
    ''' The two capture groups split a six-digit code into its first and last three digits.
    ''' </summary>
    Public Const regex_ISTAT As String = "^(\d{3})(\d{3})$"
    Public Const regex_Telefono As String = "^(?:[\(\)\s\-\.\+0-9]{3,})$"
    Public Const regex_Cellulare As String = "^(?:[\(\)\s\-\.\+0-9]{3,})$"
    Public Const regex_ATECO As String = "^\d{2}\.\d{2}\.\d{2}$"
    Public Const regex_PasswordPrivacy As String = ".{8,16}"
    ''' <summary>
    ''' Each lookahead demands one class (digit, lower case, upper case, symbol) anywhere in the
    ''' string, and the final part limits length to 8 to 16 characters.
    ''' </summary>
    Public Const regex_PasswordStrong As String = "^(?=.*\d)(?=.*[a-z])(?=.*[A-Z])(?=.*[!""#\$€%&'\(\)\*\+,-\.\\\/\:;\<\>\=\?@\[\]\{\}\^\|_`~]).{8,16}$"
    ''' <summary>
    ''' Dot is an optional thousands-style separator and, in the Double patterns, comma the decimal
    ''' separator; since every part is optional, an empty string also matches.
    ''' </summary>
    Public Const regex_InteroPositivo As String = "^\d*\.?\d*$"
    Public Const regex_InteroNegativo As String = "^[-+]?\d*\.?\d*$"
    Public Const regex_DoublePositivo As String = "^\d*\.?\d*,?\d*$"
    Public Const regex_DoubleNegativo As String = "^[-+]?\d*\.?\d*,?\d*$"

    ''' <summary>
    ''' Treats Nothing, DBNull and unset dates as null, so callers can test database fields and Date
    ''' variables with one call.
    ''' </summary>
    Public Function CheckNull(ByVal value As Object) As Boolean
        If IsNothing(value) OrElse IsDBNull(value) Then
            Return True
        End If
        If IsDate(value) Then
            ' Year 1 is the default value of an uninitialised Date; dataNull is a second sentinel
            ' date that also counts as null.
            If CType(value, Date).Year = 1 OrElse CType(value, Date).CompareTo(dataNull) = 0 Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Converts a possibly null database value to text, returning ValoreSeNull for Nothing or
    ''' DBNull.
    ''' </summary>
    Public Function Assegna(ByVal value As Object, Optional ByVal ValoreSeNull As String = "") As String

        If TypeOf value Is DBNull OrElse IsNothing(value) Then
            Return ValoreSeNull
        Else
            Return value.ToString
        End If

    End Function
    ''' <summary> 
    ''' Converte la parte intera del numero in lettere e vi accoda i centesimi in cifre
    ''' </summary> 
    ''' <returns>il numero convertito in lettere</returns>
    Public Function EuroInLettere(ByVal Numero As String) As String
        Dim DallaVirgola As Integer = 0
        Dim Millesimo As Integer
        Dim migliaia As Integer
        Dim centinaia As Integer
        Dim decine As Integer
        Dim unita As Integer
        Dim Testo As String
        Dim Numlett As String = String.Empty

        ' Numero is a string converted implicitly by the arithmetic; the fraction times 100 gives
        ' the cents, e.g. 1234.5 gives 50, later shown as " / 50".
        DallaVirgola = (Numero - Int(Numero)) * 100

        Numlett = " / " & Right("00" & DallaVirgola, 2)

        ' A zero amount returns an empty string, not "zero".
        If Numero = 0 Then
            Return ""
        End If

        Testo = ""

        ' Index n+1 holds the word for n for 0 to 19, and index t+19 holds the tens word for t
        ' from 2 to 9, e.g. NumUnita(22) is "trenta".
        Static NumUnita(28) As String

        NumUnita(1) = ""
        NumUnita(2) = "uno"
        NumUnita(3) = "due"
        NumUnita(4) = "tre"
        NumUnita(5) = "quattro"
        NumUnita(6) = "cinque"
        NumUnita(7) = "sei"
        NumUnita(8) = "sette"
        NumUnita(9) = "otto"
        NumUnita(10) = "nove"
        NumUnita(11) = "dieci"
        NumUnita(12) = "undici"
        NumUnita(13) = "dodici"
        NumUnita(14) = "tredici"
        NumUnita(15) = "quattordici"
        NumUnita(16) = "quindici"
        NumUnita(17) = "sedici"
        NumUnita(18) = "diciassette"
        NumUnita(19) = "diciotto"
        NumUnita(20) = "diciannove"
        NumUnita(21) = "venti"
        NumUnita(22) = "trenta"
        NumUnita(23) = "quaranta"
        NumUnita(24) = "cinquanta"
        NumUnita(25) = "sessanta"
        NumUnita(26) = "settanta"
        NumUnita(27) = "ottanta"
        NumUnita(28) = "novanta"

        ' Walks the groups of three digits from billions (1000^3) down to units, subtracting each
        ' group from Numero once it has been spelled.
        For Millesimo = 3 To 0 Step -1
            Dim tmp As Double

            tmp = Numero / 1000 ^ Millesimo

            migliaia = Int(tmp)
            If migliaia > 0 Then
                unita = migliaia

                ' Hundreds are prefixed to "cento" except for one hundred, which is plain "cento".
                If unita > 99 Then
                    tmp = unita / 100

                    centinaia = Int(tmp)
                    unita = unita - centinaia * 100
                    If centinaia = 1 Then
                        Testo = Testo + "cento"
                    Else
                        Testo = Testo + NumUnita(centinaia + 1) + "cento"
                    End If
                End If

                If unita <= 20 Then
                    Testo = Testo + NumUnita(unita + 1)
                Else
                    tmp = unita / 10
                    decine = Int(tmp)

                    Testo = Testo + NumUnita(decine + 19)

                    unita = unita - decine * 10

                    ' Italian drops the final vowel of the tens word before uno and otto: 21
                    ' becomes "vent" + "uno" = "ventuno", 28 becomes "ventotto".
                    If unita = 1 Or unita = 8 Then
                        Testo = Left$(Testo, Len(Testo) - 1)
                    End If

                    Testo = Testo + NumUnita(unita + 1)
                End If

                ' Appends the scale word; for a group equal to 1 the already appended "uno" (three
                ' characters) is cut and replaced by the singular form.
                Select Case Millesimo
                    Case 1
                        If migliaia = 1 Then
                            ' Example 1234.5: this pass has migliaia 1, so "uno" becomes "mille";
                            ' the units pass then adds "duecento", "trenta" and "quattro", giving
                            ' "milleduecentotrentaquattro / 50".
                            Testo = Left$(Testo, Len(Testo) - 3) + "mille"
                        Else
                            Testo = Testo + "mila"
                        End If

                    Case 2
                        If migliaia = 1 Then
                            Testo = Left$(Testo, Len(Testo) - 3) + "unmilione"
                        Else
                            Testo = Testo + "milioni"
                        End If

                    Case 3
                        If migliaia = 1 Then
                            ' Billions are the first group, so Testo holds only "uno" here and can
                            ' be replaced outright.
                            Testo = "unmiliardo"
                        Else
                            Testo = Testo + "miliardi"
                        End If
                End Select

                ' Removes the spelled group so the next, smaller group is computed from the
                ' remainder.
                Numero = Numero - migliaia * 1000 ^ Millesimo

            End If

        Next

        Return (Testo & Numlett)

    End Function
    ''' <summary>
    ''' A 10x10 bitmap only supplies a Graphics to measure with; the layout area limits the result
    ''' to 2048 by 23.
    ''' </summary>
    Public Function MeasureString(ByVal text As String, ByVal font As System.Drawing.Font) As SizeF 'Misura la lunghezza della stringa con un dato carattere
        Using bmp As New Bitmap(10, 10), g As Graphics = Graphics.FromImage(bmp)
            Return g.MeasureString(text, font, New SizeF(2048, 23))
        End Using
    End Function
    Public Function FormattaByte(ByVal value As Long) As String
        Dim risultato As String = String.Empty

        ' Picks the largest unit the value reaches, e.g. 1536 is at least 1024 but below 1024^2,
        ' so it gives "1.5 KB" (decimal mark as in the current culture).
        Select Case value
            Case Is >= (KB ^ 5) '1125899906842624
                risultato &= (Round(value / (KB ^ 5), 2) & " PB")
            Case Is >= (KB ^ 4) '1099511627776
                risultato &= (Round(value / (KB ^ 4), 2) & " TB")
            Case Is >= (KB ^ 3) '1073741824
                risultato &= (Round(value / (KB ^ 3), 2) & " GB")
            Case Is >= (KB ^ 2) '1048576 
                risultato &= (Round(value / (KB ^ 2), 2) & " MB")
            Case Is >= KB '1024
                risultato &= (Round(value / KB, 2) & " KB")
            Case Else
                risultato &= (value & " B")
        End Select

        Return risultato
    End Function
    Public Function FormattaByte(ByVal value As Long, ByVal tipo As typeByte, Optional cifreDopoVirgola As Integer = 2) As String
        Dim risultato As String = String.Empty

        ' The unit is forced, so 1536 with MegaByte and 2 digits becomes Round(1536 / 1048576, 2)
        ' = 0 MB.
        Select Case tipo
            Case typeByte.PetaByte '1125899906842624
                risultato &= (Round(value / (KB ^ 5), cifreDopoVirgola) & " PB")
            Case typeByte.TeraByte '1099511627776
                risultato &= (Round(value / (KB ^ 4), cifreDopoVirgola) & " TB")
            Case typeByte.GigaByte '1073741824
                risultato &= (Round(value / (KB ^ 3), cifreDopoVirgola) & " GB")
            Case typeByte.MegaByte '1048576 
                risultato &= (Round(value / (KB ^ 2), cifreDopoVirgola) & " MB")
            Case typeByte.KiloByte '1024
                risultato &= (Round(value / KB, cifreDopoVirgola) & " KB")
            Case Else
                risultato &= (value & " B")
        End Select

        Return risultato
    End Function
    ''' <summary>
    ''' Bit forms reuse the byte text and lower-case every "B", so "KB" becomes "Kb".
    ''' </summary>
    Public Function FormattaBit(ByVal value As Long) As String
        Dim risultato As String = FormattaByte(value)
        Return risultato.Replace("B", "b")
    End Function
    Public Function FormattaBit(ByVal value As Long, ByVal tipo As typeByte, Optional cifreDopoVirgola As Integer = 2) As String
        Dim risultato As String = FormattaByte(value, tipo, cifreDopoVirgola)
        Return risultato.Replace("B", "b")
    End Function
    ''' <summary>
    ''' Truncates on the stripped text, then puts the original tags back at their positions and
    ''' closes any still open, so the result stays well formed.
    ''' </summary>
    Public Function TroncaHTML(ByVal valore As String, ByVal lunghezza As Integer, ByVal inserisciPunti As Boolean) As String
        Dim resto As String = TogliHTML(valore)
        ' A lunghezza of -1 disables truncation; shorter text is returned unchanged with its tags.
        If resto.Length >= lunghezza AndAlso lunghezza <> -1 Then

            If inserisciPunti Then
                lunghezza -= 3
            End If

            ' Greedily takes up to lunghezza characters ending on a word boundary: "Hello world"
            ' with 8 gives "Hello ", since no boundary falls at 7 or 8.
            resto = Regex.Match(resto, "(?s).{1," & lunghezza & "}\b").Value
            Dim abbreviato As String = resto
            Dim tags As MatchCollection = Regex.Matches(valore, "<[^>]*>")
            Dim chiusura As New Collection()
            For Each tag As Match In tags
                ' Tag indexes refer to the original string; because earlier tags are reinserted
                ' first, each index lines up with the growing abbreviated text, and tags past its
                ' end belong to the cut part.
                If tag.Index > abbreviato.Length Then
                    Exit For
                End If
                abbreviato = abbreviato.Insert(tag.Index, tag.Value)
                Dim nome As String = Regex.Match(tag.Value, "[a-zA-Z0-9]+").Value
                ' HTML void elements such as <br> and <img ...> never have a close tag, slash or not.
                If tag.Value.EndsWith("/>") OrElse Regex.IsMatch(nome, "^(area|base|br|col|embed|hr|img|input|link|meta|param|source|track|wbr)$", RegexOptions.IgnoreCase) Then 'self closing tag; no matching close tag required
                ElseIf tag.Value.StartsWith("</") Then 'close tag
                    ' Close tags pop the most recent open tag name from the collection, which acts
                    ' as a stack.
                    chiusura.Remove(chiusura.Count)
                Else 'open tag
                    chiusura.Add(nome)
                End If
            Next tag

            abbreviato = abbreviato.TrimEnd()
            If inserisciPunti Then abbreviato += "..."
            ' Open tags are closed innermost first, e.g. "<b>Hello world</b>" cut to 8 gives
            ' "<b>Hello</b>".
            For i As Integer = chiusura.Count To 1 Step -1
                abbreviato += "</" & chiusura.Item(i) & ">"
            Next i
            valore = abbreviato
        End If
        Return valore
    End Function
    ''' <summary>
    ''' Same word-boundary truncation as TroncaHTML for plain text; -1 again means no limit, and the
    ''' ellipsis counts against the length.
    ''' </summary>
    Public Function TroncaTEXT(ByVal valore As String, ByVal lunghezza As Integer, ByVal inserisciPunti As Boolean) As String
        If valore.Length >= lunghezza AndAlso lunghezza <> -1 Then
            If inserisciPunti Then
                lunghezza -= 3
            End If

            valore = Regex.Match(valore, "(?s).{1," & lunghezza & "}\b").Value

            valore = valore.Trim()
            If inserisciPunti Then valore += "..."
        End If
        Return valore
    End Function
    ''' <summary>
    ''' Removes everything from a "&lt;" to the next "&gt;", tags and their attributes alike,
    ''' keeping the text between them.
    ''' </summary>
    Public Function TogliHTML(ByVal valore As String) As String
        Return Regex.Replace(valore, "\<(/?[^\>]+)\>", String.Empty)
    End Function
    Public Function HTMLEncode(ByVal text As String)
        Return System.Web.HttpUtility.HtmlEncode(text)
    End Function
    ''' <summary>
    ''' Output has a "0x" prefix and upper-case pairs with no separators, the form HexStringToBytes
    ''' reads back.
    ''' </summary>
    Public Function ByteToHexString(ByVal bytes As Byte()) As String
        'Prende un array di byte e lo riconverte in HEX string 
        Return "0x" & BitConverter.ToString(bytes).Replace("-", "")
    End Function
    Public Function HexStringToBytes(ByVal str As String) As Byte()
        'Prendi un HEX string e lo coverte in un array di bytes 
        Dim numBytes As Double = (str.Length / 2) - 2
        ' The upper bound works out to one less than the number of hex pairs after the
        ' two-character prefix, e.g. "0x0A0B" gives two bytes.
        Dim byteArray(numBytes) As Byte
        Dim i As Integer
        Dim stringIndex As Integer
        Dim byteIndex As Integer
        stringIndex = 2
        byteIndex = 0

        ' Reads two hex digits at a time starting after the "0x" prefix, which is skipped
        ' unchecked.
        While stringIndex <= str.Length - 2
            i = Convert.ToInt32(str.Substring(stringIndex, 2), 16)
            byteArray(byteIndex) = Convert.ToByte(i)
            stringIndex += 2
            byteIndex += 1
        End While

        Return byteArray
    End Function
    ''' <summary>
    ''' Looks the name up among the enum members (case sensitive); an unknown name returns an empty
    ''' string.
    ''' </summary>
    Public Function RegularExpressionConstant(ByVal tipo As String) As String

        Dim risultato As String = String.Empty
        Dim tempTipo As typeRegularExpression
        For Each tempTipo In [Enum].GetValues(GetType(typeRegularExpression))
            If tempTipo.ToString = tipo Then
                risultato = RegularExpressionConstant(tempTipo)
            End If
        Next
        Return risultato

    End Function
    ''' <summary>
    ''' Every enum member has a case here; values outside the enum return an empty string.
    ''' </summary>
    Public Function RegularExpressionConstant(ByVal tipo As typeRegularExpression) As String
        Dim risultato As String = String.Empty
        Select Case tipo
            Case typeRegularExpression.EMAIL : risultato = regex_Mail
            Case typeRegularExpression.CAP : risultato = regex_CAP
            Case typeRegularExpression.PROV : risultato = regex_Provincia
            Case typeRegularExpression.COD_FIS : risultato = regex_CodiceFiscale
            Case typeRegularExpression.PAR_IVA : risultato = regex_PartitaIva
            Case typeRegularExpression.DATA : risultato = regex_Data
            Case typeRegularExpression.DATAORA : risultato = regex_DataOra
            Case typeRegularExpression.ORA : risultato = regex_Ora
            Case typeRegularExpression.IBAN : risultato = regex_IBAN
            Case typeRegularExpression.NUM_CEL : risultato = regex_Cellulare
            Case typeRegularExpression.NUM_TEL : risultato = regex_Telefono
            Case typeRegularExpression.WWW : risultato = regex_WWW
            Case typeRegularExpression.INT_POS : risultato = regex_InteroPositivo
            Case typeRegularExpression.INT_NEG : risultato = regex_InteroNegativo
            Case typeRegularExpression.DOU_POS : risultato = regex_DoublePositivo
            Case typeRegularExpression.DOU_NEG : risultato = regex_DoubleNegativo
            Case typeRegularExpression.VBCRLF : risultato = regex_VbCrLf
        End Select
        Return risultato

    End Function
    ''' <summary>
    ''' Builds a new Regex on each call with default options.
    ''' </summary>
    Public Function RegularExpression(tipo As typeRegularExpression) As Regex
        Return New Regex(RegularExpressionConstant(tipo))
    End Function
End Module
End Namespace
''' <summary>
''' Shows or hides the sunken edge around the MDI client area of a form.
''' </summary>
Public Module TogliBordoMDI
    ''' <summary>
    ''' Index passed to GetWindowLong/SetWindowLong to reach the extended window style.
    ''' </summary>
    Private Const GWL_EXSTYLE = (-20)
    Private Const WS_EX_CLIENTEDGE = &H200
    Declare Auto Function GetWindowLong Lib "user32" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    Declare Auto Function SetWindowLong Lib "user32" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    ''' <summary>
    ''' Only the first MdiClient found among the form's controls is changed; a form without one is
    ''' left as is.
    ''' </summary>
    Public Sub SetMdiClientBorder(_me As Form, showBorder As Boolean)
        For Each ctl As Control In _me.Controls
            If TypeOf ctl Is MdiClient Then
                Dim dwNewLong As Integer
                dwNewLong = GetWindowLong(ctl.Handle, GWL_EXSTYLE)
                If showBorder Then
                    dwNewLong = dwNewLong Or WS_EX_CLIENTEDGE
                Else
                    dwNewLong = dwNewLong And (Not WS_EX_CLIENTEDGE)
                End If
                SetWindowLong(ctl.Handle, GWL_EXSTYLE, dwNewLong)
                ' Changing the size makes Windows re-lay out the window so the new border style
                ' takes effect.
                ctl.Width = ctl.Width + 1
                Exit Sub
            End If
        Next
    End Sub
End Module
