' Validates, decodes and builds the 16-character Italian codice fiscale. One constructor takes a
' code and runs the surname/name, date, place and check-character tests in that order. On success
' it splits the code back into its parts. The other constructor encodes surname, name, sex, date
' and place, then appends the check character. Setters on those parts rebuild the whole code,
' while setting CodiceFiscale splits it again. The tests record their outcome in m_Valido and
' m_MessaggioErrore, and omocodia letters L to V, which stand in for digits, are turned back into
' digits before numeric checks.
Option Explicit On

Public Class clsCodiceFiscale
  ' Codice fiscale
  Dim m_CodiceFiscale As String = String.Empty
  ' Cognome della persona
  Dim m_Cognome As String = String.Empty
  ' Nome della persona
  Dim m_Nome As String = String.Empty

  ' Cognome della persona
  Dim m_CognomeOriginale As String = String.Empty
  ' Nome della persona
  Dim m_NomeOriginale As String = String.Empty

  Dim m_DataNascitaOriginale As String = String.Empty
  ''' <summary>
  ''' Five-character encoded date: two-digit year, month letter, and day with 40 added for women,
  ''' e.g. 80C45.
  ''' </summary>
  Dim m_DataNascita As String = String.Empty
  ' Stringa contenente M o F; faccio così posso gestire le omocodie
  Dim m_Sesso As String = String.Empty
  ''' <summary>
  ''' Four-character place part, as found at positions 12 to 15 of the code.
  ''' </summary>
  Dim m_ComuneNascita As String = String.Empty
  ' Ultimo carattere C.F.
  Dim m_CodiceControllo As String = String.Empty

  ' True se il codice è valido
  Dim m_Valido As Boolean = False
  ' In questo campo vado a finire se è il caso in qualche messaggio di errore
  Dim m_MessaggioErrore As String = String.Empty

  ''' <summary>
  ''' Empty instance: every field stays empty and Valido stays False until something sets them.
  ''' </summary>
  Public Sub New()
  End Sub

  ' Costruttore per il codice fiscale
  Public Sub New(ByVal CodiceFiscale As String, Optional ByVal Silent As Boolean = False)
    ' Elimino spazi all'inizio e alla fine
    If Len(Trim(CodiceFiscale)) = 16 Then
      ' tutto maiuscolo
      m_CodiceFiscale = UCase(Trim(CodiceFiscale))
      ' The four tests run in this order and stop at the first failure, which leaves its message
      ' in m_MessaggioErrore. With Silent set no exception is raised, and the caller reads Valido
      ' and MessaggioErrore instead. The letter test accepts only A to Z, so it relies on the
      ' upper-casing above.
      If ControllaCognomeNome() Then
        If ControllaData() Then
          If ControllaComune() Then
            If CheckCodiceControllo() Then
              m_Valido = True
              m_MessaggioErrore = String.Empty
              ' Only a code that passes every test is split into the fields, so after a failure
              ' Cognome, Nome and the rest keep their empty defaults.
              CodiceFiscaleToDati()
            Else
              ' lancio un'eccezione con il messaggio di errore
              If Not Silent Then
                Throw New ArgumentException(m_MessaggioErrore)
              End If
            End If
          Else
            ' lancio un'eccezione con il messaggio di errore
            If Not Silent Then
              Throw New ArgumentException(m_MessaggioErrore)
            End If
          End If
        Else
          ' lancio un'eccezione con il messaggio di errore
          If Not Silent Then
            Throw New ArgumentException(m_MessaggioErrore)
          End If
        End If
      Else
        ' lancio un'eccezione con il messaggio di errore
        If Not Silent Then
          Throw New ArgumentException(m_MessaggioErrore)
        End If
      End If
    Else
      ' Eccezione
      m_Valido = False
      ' Length is measured after trimming, so surrounding spaces are accepted, but a 15- or
      ' 17-character code lands here.
      m_MessaggioErrore = "La lunghezza del codice fiscale deve essere di 16 caratteri."
      If Not Silent Then
        Throw New ArgumentException(m_MessaggioErrore)
      End If
    End If
  End Sub

  ' Costruttore per calcolare il codice fiscale 
  Public Sub New(ByVal Cognome As String, ByVal Nome As String, ByVal Sesso As String, ByVal DataNascita As String, ByVal ComuneNascita As String, Optional ByVal Silent As Boolean = False)
    ' Raw arguments go into the ...Originale fields, while the m_ fields receive the three-letter,
    ' five-character and four-character parts that make up the code.
    m_Cognome = CalcolaCognome(Cognome)
    m_CognomeOriginale = Cognome
    m_Nome = CalcolaNome(Nome)
    m_NomeOriginale = Nome
    m_Sesso = Sesso
    ' CalcolaData needs the sex to decide whether the day gets 40 added, which is why m_Sesso is
    ' stored first.
    m_DataNascita = CalcolaData(DataNascita, m_Sesso)
    m_DataNascitaOriginale = DataNascita
    m_ComuneNascita = ComuneNascita
    ' Builds the code from the parts just stored; no validity test runs here, so Valido stays
    ' False.
    DatiToCodiceFiscale()
  End Sub

  ' Proprietà per la gestione del codice fiscale
  Public Property CodiceFiscale() As String
    Get
      Return m_CodiceFiscale
    End Get
    Set(ByVal Value As String)
      ' The new value is split into fields without the length, letter, date or check-character
      ' tests, and Valido and MessaggioErrore keep their previous values.
      m_CodiceFiscale = Value
      CodiceFiscaleToDati()
    End Set
  End Property

  ' Proprietà per la gestione del cognome
  Public Property Cognome() As String
    Get
      Return m_Cognome
    End Get

    Set(ByVal Value As String)
      ' The value is stored as given, not passed through CalcolaCognome, so it should already be
      ' the three-letter surname part; the code is then rebuilt with a fresh check character.
      m_Cognome = Value
      DatiToCodiceFiscale()
    End Set
  End Property

  ' Proprietà per la gestione del cognome
  Public Property CognomeOriginale() As String
    Get
      Return m_CognomeOriginale
    End Get

    Set(ByVal Value As String)
      m_CognomeOriginale = Value
    End Set
  End Property

  ' Proprietà per la gestione del nome
  Public Property Nome() As String
    Get
      Return m_Nome
    End Get

    Set(ByVal Value As String)
      ' Stored as given, like Cognome, so pass the three-letter name part.
      m_Nome = Value
      DatiToCodiceFiscale()
    End Set
  End Property

  ' Proprietà per la gestione del nome
  Public Property NomeOriginale() As String
    Get
      Return m_NomeOriginale
    End Get

    Set(ByVal Value As String)
      m_NomeOriginale = Value
    End Set
  End Property

  ' Proprietà per la gestione della data
  Public Property DataNascita(Optional ByVal Deriva As Integer = 1900) As String
    Get
      Dim iAnno As Integer
      Dim iMese As Integer
      Dim iGiorno As Integer

      Dim data As String 'tiene solo anno-mese-giorno
      Dim istanza As String

      Dim dataNascitaObj As Date

      ' The getter reads the date straight from the code, not from m_DataNascita. Deriva acts as a
      ' pivot year: with Deriva 2025, years 00 to 25 become 2000 to 2025 and 26 to 99 stay 1926 to
      ' 1999. With the default 1900 every year stays in the 1900s.
      data = Mid(m_CodiceFiscale, 7, 5)

      ' Indexes 0, 1, 3 and 4 are year and day digits that may hold an omocodia letter; index 2 is
      ' the month letter and is skipped. Any other non-digit makes the getter return an empty
      ' string.
      For i As Integer = 0 To 4
        If i <> 2 Then
          istanza = Mid(data, i + 1, 1)

          Dim ist As Integer
          ist = -1
          ist = CalcolaNumeroOmocodia(istanza)
          If ist <> -1 Then
            data = data.Remove(i, 1)
            data = data.Insert(i, CStr(ist))
          ElseIf Not IsNumeric(istanza) Then
            Return ""
          End If
        End If
      Next

      iAnno = CInt(Left(data, 2)) + 1900

      ' convert the letter to a month
      iMese = " ABCDEHLMPRST".IndexOf(Mid(data, 3, 1))

      ' convert the year and month to a day, according to whether the
      ' person is male or female
      iGiorno = CInt(Right(data, 2))
      ' In the month table above, the leading space makes A map to 1 and T to 12. Days above 31
      ' are women's days with 40 added, so 45 becomes 5.
      If iGiorno > 31 Then
        iGiorno -= 40
      End If

      If iAnno <= (Deriva - 100) Then
        iAnno = iAnno + 100
      End If

      ' 1900 was not a leap year, so 29 February 1900 would make the Date constructor throw; such
      ' a date is moved to 2000, which was.
      If (iAnno = 1900) And (iMese = 2) And (iGiorno = 29) Then
        iAnno = 2000
      End If

      ' Worked example: 80C45 with the default Deriva gives year 1980, month 3, day 5, formatted
      ' with the current culture's short date pattern.
      dataNascitaObj = New Date(iAnno, iMese, iGiorno)

      Return dataNascitaObj.ToShortDateString()
    End Get

    Set(ByVal Value As String)
      ' The sex is read from Me.Sesso, so it must be set before the date for a woman's day to get
      ' the +40.
      m_DataNascita = CalcolaData(Value, Me.Sesso)
      DatiToCodiceFiscale()
    End Set
  End Property

  ' Proprietà per la gestione della data
  Public Property DataNascitaOriginale() As String
    Get
      Return m_DataNascitaOriginale
    End Get

    Set(ByVal Value As String)
      m_DataNascitaOriginale = Value
    End Set
  End Property

  ' Proprietà per la gestione del sesso
  Public Property Sesso() As String
    Get
      Return m_Sesso
    End Get

    Set(ByVal Value As String)
      ' Only the sex field changes here; the day part of m_DataNascita keeps the offset it was
      ' encoded with.
      m_Sesso = Value
      DatiToCodiceFiscale()
    End Set
  End Property

  ' Proprietà per la gestione del comune di nascita
  Public Property ComuneNascita() As String
    Get
      Return m_ComuneNascita
    End Get

    Set(ByVal Value As String)
      ' The value is used unchanged as the place part of the code.
      m_ComuneNascita = Value
      DatiToCodiceFiscale()
    End Set
  End Property

  ' Proprietà per la gestione del fatto se è valido o meno
  ReadOnly Property Valido() As Boolean
    Get
      Return m_Valido
    End Get
  End Property

  ' Proprietà per la gestione degli eventuali messaggi
  ReadOnly Property MessaggioErrore() As String
    Get
      Return m_MessaggioErrore
    End Get
  End Property

  ' Check - - return true if cognome & nome parts of CF correspond to cognome 
  ' & nome as calculate by CalcolaCognome() & CalcolaNome() respectively
  Public Function CheckCognome(ByVal Cognome As String) As Boolean
    Dim cognomesub As String
    Dim cognomeCalc As String

    ' Only the surname part is compared, case-insensitively: Rossi gives RSS and matches a code
    ' starting with RSS.
    cognomesub = Left(m_CodiceFiscale, 3)
    cognomeCalc = CalcolaCognome(Cognome)

    If UCase(cognomesub) = UCase(cognomeCalc) Then
      ' A matching surname gives back the code's own validity and message, as the constructor checks it.
      m_Valido = ControllaCognomeNome() AndAlso ControllaData() AndAlso ControllaComune() AndAlso CheckCodiceControllo()
      Return True
    Else
      m_MessaggioErrore = "Cognome non congruente con il codice fiscale."
      m_Valido = False
      Return False
    End If
  End Function


  Public Function CheckNome(ByVal Nome As String) As Boolean
    Dim nomesub As String
    Dim nomeCalc As String

    ' Compares characters 4 to 6 with the encoded name; unlike CheckCognome, it changes neither
    ' Valido nor MessaggioErrore.
    nomesub = Mid(m_CodiceFiscale, 4, 3)
    nomeCalc = CalcolaNome(Nome)

    Return (UCase(nomesub) = UCase(nomeCalc))
  End Function

  Public Function CheckData(ByVal Data As String, ByVal Sesso As String) As Boolean
    Dim datasub As String
    Dim dataCalc As String

    ' Compares the raw characters 7 to 11, so a date part holding omocodia letters will not equal
    ' the digits CalcolaData produces.
    datasub = Mid(m_CodiceFiscale, 7, 5)
    dataCalc = CalcolaData(Data, Sesso)

    Return (UCase(datasub) = UCase(dataCalc))
  End Function

  Public Function CheckSesso(ByVal Sesso As String) As Boolean
    Dim SessoSub As String
    Dim SessoCalc As String

    ' Characters 10 and 11 are the day: up to 31 means male, higher means female with 40 added.
    If CInt(Mid(CodiceFiscale, 10, 2)) <= 31 Then
      SessoSub = "M"
    Else
      SessoSub = "F"
    End If
    SessoCalc = Sesso
    Return (UCase(SessoSub) = UCase(SessoCalc))
  End Function

  Public Function CheckCodiceControllo() As Boolean
    Dim CodiceControlloSub As String
    Dim CodiceControlloCalc As String

    CodiceControlloSub = Right(m_CodiceFiscale, 1)
    ' The check character is recomputed from the first 15 characters and compared with the 16th;
    ' on a mismatch the message includes the expected letter.
    CodiceControlloCalc = CalcolaCodiceControllo(m_CodiceFiscale)

    If UCase(CodiceControlloSub) = UCase(CodiceControlloCalc) Then
      m_MessaggioErrore = String.Empty
      m_Valido = True
      Return True
    Else
      m_MessaggioErrore = "Il 16° carattere non è un codice di controllo valido" & vbCrLf & "dovrebbe essere -" & CodiceControlloCalc & "-"
      m_Valido = False
      Return False
    End If
  End Function

  Private Function CalcolaComune(ByVal CodComune As String) As String
    Dim ist As Integer
    Dim i As Integer
    Dim istanza As String

    ' Characters 2 to 4 of the place part may be omocodia letters, and each is replaced in place
    ' by its digit at zero-based index i + 1. The first letter is kept, and any other non-digit
    ' returns an empty string. Example: F2N5 becomes F225.
    For i = 0 To 2
      istanza = Mid(CodComune, 2 + i, 1)
      ist = CalcolaNumeroOmocodia(istanza)

      If ist <> -1 Then
        CodComune = CodComune.Remove(i + 1, 1)
        CodComune = CodComune.Insert(i + 1, CStr(ist))
      ElseIf Not IsNumeric(istanza) Then
        Return ""
      End If
    Next

    Return CodComune
  End Function

  Private Function CalcolaCognome(ByVal cognome As String) As String
    cognome = UCase(cognome)

    Dim i As Integer
    Dim consonanti As String = ""
    Dim vocali As String = ""
    ' Letters are sorted into vowels and consonants, and anything else, such as spaces or
    ' apostrophes, is dropped. The loop stops at the third consonant, so the vowel list is
    ' complete only when there are fewer than three consonants, the only case where vowels are
    ' used.
    For i = 1 To Len(cognome)
      If InStr("AEIOU", Mid(cognome, i, 1)) <> 0 Then
        vocali = vocali & Mid(cognome, i, 1)

      ElseIf InStr("BCDFGHJKLMNPQRSTVWXYZ", Mid(cognome, i, 1)) <> 0 Then
        consonanti = consonanti & Mid(cognome, i, 1)
      End If

      If Len(consonanti) = 3 Then
        Exit For
      End If
    Next

    ' Missing consonants are filled from vowels, then with X: Fo gives F plus O, then FOX.
    If (Len(consonanti) < 3) Then
      consonanti = consonanti & Left(vocali, 3 - Len(consonanti))
    End If

    If (Len(consonanti) < 3) Then
      consonanti = Left(consonanti & "XXX", 3)
    End If

    Return consonanti
  End Function

  Private Function CalcolaNome(ByVal nome As String) As String
    nome = StrConv(nome, VbStrConv.Uppercase)

    Dim i As Int16
    Dim consonanti As String = ""
    Dim vocali As String = ""
    ' Every character is scanned here, because names follow a different rule when there are four
    ' or more consonants.
    For i = 1 To CShort(Len(nome))

      If InStr("AEIOU", Mid(nome, i, 1)) <> 0 Then
        vocali = vocali & Mid(nome, i, 1)
      ElseIf InStr("BCDFGHJKLMNPQRSTVWXYZ", Mid(nome, i, 1)) <> 0 Then
        consonanti = consonanti & Mid(nome, i, 1)
      End If
    Next

    ' Four or more consonants keep the 1st, 3rd and 4th: Giuseppe has G, S, P, P and gives GPP.
    ' Exactly three consonants are kept as they are; fewer are topped up with vowels, then with X.
    If (Len(consonanti) >= 4) Then
      consonanti = Left(consonanti, 1) & Mid(consonanti, 3, 2)
    ElseIf Len(consonanti) <> 3 Then
      consonanti = Left(consonanti & vocali, 3)
      If (Len(consonanti) < 3) Then
        consonanti = Left(consonanti & "XXX", 3)
      End If
    End If

    Return consonanti
  End Function


  ' param data data di nascita in formato dd/mm/yyyy
  ' param sesso M or F
  Private Function CalcolaData(ByVal data As String, ByVal sesso As String) As String
    Dim anno As String
    Dim giorno As String
    Dim mese As String
    Dim letteraMese As String

    ' CDate parses with the current culture, so the input's day/month order must match it.
    ' Example: 05/03/1980 for a woman gives 80, C and 45, so 80C45.
    anno = Right(CStr(Year(CDate(data))), 2)

    mese = Format(Month(CDate(data)), "00")
    letteraMese = Mid("ABCDEHLMPRST", Month(CDate(data)), 1)

    ' Any value other than M, after trimming and upper-casing, is treated as female.
    If sesso.Trim.ToUpper = "M" Then
      giorno = Format(DateAndTime.Day(CDate(data)), "00")
    Else
      giorno = Format(DateAndTime.Day(CDate(data)) + 40, "00")
    End If

    Return anno + letteraMese + giorno
  End Function

  Private Function CalcolaCodiceControllo(ByVal CodiceFiscale As String) As String
    Dim iSum As Integer = 0
    Dim CodiceFiscaleMod As String
    Dim subSum As Integer

    'caratteri in posizioni dispari
    Dim dispari() As Integer = {1, 0, 5, 7, 9, 13, 15, 17, 19, 21, 2, 4, 18, 20, 11, 3, 6, 8, 12, 14, 16, 10, 22, 25, 24, 23}

    ' Only the first 15 characters count. Counting from 1, odd positions take their value from the
    ' dispari table, indexed by a digit's value or a letter's offset from A. Even positions add
    ' that digit value or letter offset directly.
    CodiceFiscaleMod = Left(CodiceFiscale, 15)

    For i As Integer = 0 To (CodiceFiscaleMod.Length() - 1) Step 1

      If ((i + 1) Mod 2) = 0 Then 'pari
        If IsNumeric(CodiceFiscaleMod.Chars(i)) Then
          iSum = iSum + CInt(Mid(CodiceFiscaleMod, i + 1, 1))
        Else
          iSum = iSum + (Asc(CodiceFiscaleMod.Chars(i)) - Asc("A"))
        End If

      Else 'dispari
        If IsNumeric(CodiceFiscaleMod.Chars(i)) Then
          iSum = iSum + dispari(CInt(Mid(CodiceFiscaleMod, i + 1, 1)))
        Else
          subSum = Asc(CodiceFiscaleMod.Chars(i)) - Asc("A")
          iSum = iSum + dispari(subSum)
        End If

      End If

    Next


    ' The sum modulo 26 picks the letter: a total of 27 leaves 1, which gives B.
    Return CStr(Chr((iSum Mod 26) + Asc("A")))
  End Function

  Private Sub DatiToCodiceFiscale()

    ' The check character is computed on the first 15 characters of this string, so the parts are
    ' expected to be 3, 3, 5 and 4 characters long.
    m_CodiceFiscale = m_Cognome + m_Nome + m_DataNascita + m_ComuneNascita
    m_CodiceFiscale = m_CodiceFiscale + CalcolaCodiceControllo(m_CodiceFiscale)

  End Sub

  Private Sub CodiceFiscaleToDati()
    Dim i As Integer
    Dim istanza As String

    m_Cognome = Mid(m_CodiceFiscale, 1, 3)
    m_Nome = Mid(m_CodiceFiscale, 4, 3)
    m_DataNascita = Mid(m_CodiceFiscale, 7, 5)

    ' Omocodia letters in the year and day become digits; any other character is left as it is,
    ' without an error.
    For i = 0 To 4

      If (i <> 2) Then
        istanza = Mid(m_DataNascita, i + 1, 1)
        Dim ist As Integer
        ist = -1
        ist = CalcolaNumeroOmocodia(istanza)
        If ist <> -1 Then
          m_DataNascita = m_DataNascita.Remove(i, 1)
          m_DataNascita = m_DataNascita.Insert(i, CStr(ist))
        ElseIf (Not IsNumeric(istanza)) Then
        End If
      End If
    Next

    ' A day above 31 means female. CInt throws if the day still holds non-digits after the
    ' conversion above.
    If CInt(Mid(m_DataNascita, 4, 2)) <= 31 Then
      m_Sesso = "M"
    Else
      m_Sesso = "F"
    End If

    ' Characters 12 to 15 are the place part; CalcolaComune returns an empty string if its digit
    ' positions hold neither digits nor omocodia letters.
    m_ComuneNascita = CalcolaComune(Mid(m_CodiceFiscale, 11 + 1, 4))

  End Sub


  ''' <summary>
  ''' Returns the vowels A, E, I, O and U of the upper-cased string, in their original order.
  ''' </summary>
  Private Function TrovaVocali(ByVal stringa As String) As String
    Dim i As Integer
    Dim carattere As Char
    Dim risultato As String = ""

    Dim str As String = stringa.ToUpper
    For i = 0 To str.Length - 1
      carattere = str(i)
      If carattere = "A"c Or carattere = "E"c Or carattere = "I"c Or carattere = "O"c Or carattere = "U"c Then
        risultato = risultato & carattere
      End If
    Next
    Return risultato
  End Function

  ''' <summary>
  ''' Keeps every character that is not one of those vowels, including spaces, digits and
  ''' punctuation.
  ''' </summary>
  Private Function TrovaConsonanti(ByVal stringa As String) As String
    Dim i As Integer
    Dim carattere As Char
    Dim risultato As String = ""

    Dim str As String = stringa.ToUpper
    For i = 0 To str.Length - 1
      carattere = str(i)
      If Not (carattere = "A"c Or carattere = "E"c Or carattere = "I"c Or carattere = "O"c Or carattere = "U"c) Then
        risultato = risultato & carattere
      End If
    Next
    Return risultato
  End Function


  ' Tavola omocodia. Queste sono le lettere che saranno presenti nella tavola omocodia: LMNPQRSTUV 
  Private Function CalcolaNumeroOmocodia(ByVal Carattere As String) As Integer
    ' L, M, N, P, Q, R, S, T, U and V map to 0 through 9. Anything else, lower case included,
    ' gives -1, which callers use to tell an omocodia letter from a digit.
    Dim ndato As Integer = -1

    Select Case Carattere
      Case "L"
        ndato = 0
      Case "M"
        ndato = 1
      Case "N"
        ndato = 2
      Case "P"
        ndato = 3
      Case "Q"
        ndato = 4
      Case "R"
        ndato = 5
      Case "S"
        ndato = 6
      Case "T"
        ndato = 7
      Case "U"
        ndato = 8
      Case "V"
        ndato = 9
      Case Else
        ndato = -1
    End Select

    Return ndato
  End Function

  Private Function ControllaCognomeNome() As Boolean
    Dim i As Integer

    ' 6 caratteri - devono essere lettere (cognome e nome)
    For i = 1 To 6 Step 1
      ' The first six characters must fall in A to Z by character code. Success resets the message
      ' and sets Valido, which later tests may overwrite.
      If Asc(Mid(m_CodiceFiscale, i, 1)) > Asc("Z") Or Asc(Mid(m_CodiceFiscale, i, 1)) < Asc("A") Then
        m_MessaggioErrore = "Il " & CStr(i) & "° carattere non è una lettera"
        m_Valido = False
        Return False
      End If
    Next

    m_MessaggioErrore = String.Empty
    m_Valido = True

    Return True
  End Function

  Private Function ControllaComune() As Boolean
    Dim ndato As Integer
    Dim codComune As String
    Dim istanza As String
    Dim i As Int16
    ' Same conversion as CalcolaComune, but a bad character sets the error message instead of
    ' returning an empty string.
    codComune = Mid(m_CodiceFiscale, 11 + 1, 4)
    For i = 0 To 2
      istanza = Mid(codComune, 2 + i, 1)
      ndato = CalcolaNumeroOmocodia(istanza)
      If ndato <> -1 Then
        codComune = codComune.Remove(i + 1, 1)
        codComune = codComune.Insert(i + 1, CStr(ndato))
      ElseIf Not IsNumeric(istanza) Then
        m_Valido = False
        m_MessaggioErrore = "ATTENZIONE: Codice fiscale errato"
        Return False
      End If
    Next
    m_Valido = True
    Return True
  End Function

  Private Function ControllaData() As Boolean
    Dim i As Integer
    Dim iAnno As Long
    Dim iMese As Long
    Dim TrovaCar As Boolean
    Dim sessoCalcolato As String
    Dim MesiStringa(12) As String
    Dim data As String 'tiene solo anno-mese-giorno
    Dim istanza As String

    TrovaCar = False
    MesiStringa(1) = "A"
    MesiStringa(2) = "B"
    MesiStringa(3) = "C"
    MesiStringa(4) = "D"
    MesiStringa(5) = "E"
    MesiStringa(6) = "H"
    MesiStringa(7) = "L"
    MesiStringa(8) = "M"
    MesiStringa(9) = "P"
    MesiStringa(10) = "R"
    MesiStringa(11) = "S"
    MesiStringa(12) = "T"

    data = Mid(m_CodiceFiscale, 7, 5)

    ' Omocodia letters in the year and day positions become digits first; anything still not a
    ' digit fails the checks below.
    For i = 0 To 4
      If (i <> 2) Then
        istanza = Mid(data, (i + 1), 1)

        Dim ist As Integer
        ist = -1
        ist = CalcolaNumeroOmocodia(istanza)
        If ist <> -1 Then
          data = data.Remove(i, 1)
          data = data.Insert(i, CStr(ist))
        ElseIf Not IsNumeric(istanza) Then
        End If
      End If

    Next

    Dim MeseCar As String
    Dim MeseASCII As Integer

    MeseCar = Mid(data, 1, 1)
    MeseASCII = Asc(MeseCar)

    If Asc(Mid(data, 1, 1)) > Asc("9") Or Asc(Mid(data, 1, 1)) < Asc("0") Then
      m_MessaggioErrore = "Il 7° carattere non è un numero"
      m_Valido = False
      Return False
    End If

    If Asc(Mid(data, 2, 1)) > Asc("9") Or Asc(Mid(data, 2, 1)) < Asc("0") Then
      m_MessaggioErrore = "L'8° carattere non è un numero"
      m_Valido = False
      Return False
    End If


    If Asc(Mid(data, 4, 1)) > Asc("9") Or Asc(Mid(data, 4, 1)) < Asc("0") Then
      m_MessaggioErrore = "Il 10° carattere non è un numero"
      m_Valido = False
      Return False
    End If

    If Asc(Mid(data, 5, 1)) > Asc("9") Or Asc(Mid(data, 5, 1)) < Asc("0") Then
      m_MessaggioErrore = "L'11° carattere non è un numero"
      m_Valido = False
      Return False
    End If


    If (Mid(data, 4, 2) = "00") Then
      m_MessaggioErrore = "Il giorno di nascita è 00"
      m_Valido = False
      Return False
    End If

    ' Val of two digits gives 0 to 99, so the year lands between 1900 and 1999 below; it is used
    ' only for the days-in-month test.
    iAnno = CLng(Val(Left(data, 2)))

    MeseCar = Mid(data, 3, 1)
    TrovaCar = False
    For i = 1 To UBound(MesiStringa)
      If MesiStringa(i) = MeseCar Then
        iMese = i
        TrovaCar = True
        Exit For
      End If
    Next

    If TrovaCar = False Then
      m_MessaggioErrore = "Il 9° carattere non è un codice del mese valido"
      m_Valido = False
      Return False
    End If


    ' convert the day to a number
    Dim iGiornoMese As Integer
    ' Days 1 to 31 are male and 41 to 71 female, so 45 is the 5th; 32 to 40 and 72 or more fail.
    iGiornoMese = CInt(Val(Right(data, 2)))
    ' if this is a female then subtract off 40 from the day
    sessoCalcolato = ""
    If iGiornoMese < 32 Then
      sessoCalcolato = "M"
    ElseIf iGiornoMese > 40 And iGiornoMese < 72 Then
      sessoCalcolato = "F"
      iGiornoMese = iGiornoMese - 40
    Else
      m_MessaggioErrore = "Il 10° e l' 11° carattere non sono un giorno valido"
      m_Valido = False
      Return False
    End If

    If iAnno < 1900 Then
      iAnno = iAnno + 1900
    End If

    ' Month length is checked against a 1900s year, so 29 February would fail in non-leap years,
    ' and that case is let through. Other overruns fail: day 31 with month letter D, April, is
    ' rejected.
    If Date.DaysInMonth(CInt(iAnno), CInt(iMese)) < iGiornoMese Then
      'Do NOT check for February 29
      If iGiornoMese = 29 And iMese = 2 Then
        'NOOP
      Else
        m_MessaggioErrore = "Il " & CStr(iGiornoMese) & " non è un giorno valido per il mese di " & MonthName(CInt(iMese))
        m_Valido = False
        Return False
      End If
    End If

    'n.b. non controllo x le bisestili e il formato 

    m_MessaggioErrore = String.Empty

    m_Valido = True

    Return True
  End Function

End Class
