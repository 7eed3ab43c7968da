' Builds a mailto URI from recipients, subject and body and hands it to Process.Start, so the
' system opens a new message in the mail program registered for mailto. The shared ApriEmail
' overloads do this in one call, filling a missing subject or body with empty strings, and report
' any failure as False instead of throwing. An instance collects To, CC and BCC lists plus subject
' and body through its properties, then ApriMail joins and escapes them the same way, letting
' exceptions reach the caller. A parameter is added only when it is not empty; the first one
' follows ? and any later one follows &.
Imports System.Web

Public Class Mail
  Private Const PARAM_MAILTO As String = "mailto:"
  Private Const PARAM_SUBJECT As String = "subject="
  Private Const PARAM_BODY As String = "body="
  Private Const PARAM_CC As String = "cc="
  Private Const PARAM_BCC As String = "bcc="
  Private Const PARAM_ATTACHMENT As String = "attachment="

  '********************
  '* Apertura semplificata
  '********************
  Public Shared Function ApriEmail(ByVal emailDestinatari() As String) As Boolean
    Return (ApriEmail(String.Empty, emailDestinatari))
  End Function

  Public Shared Function ApriEmail(ByVal oggetto As String, ByVal emailDestinatari() As String) As Boolean
    Return (ApriEmail(oggetto, String.Empty, emailDestinatari))
  End Function

  Public Shared Function ApriEmail(ByVal oggetto As String, ByVal testo As String, ByVal emailDestinatari() As String) As Boolean
    Dim returnValue As Boolean = True
    Try
      Dim recipientString As String = String.Empty
      For Each emailDestinatario As String In emailDestinatari
        ' The comma goes before every entry except the first, so an empty array leaves just the
        ' bare mailto: scheme.
        If Not (recipientString.Length = 0) Then recipientString &= ","
        emailDestinatario = emailDestinatario.Trim.ToLower
        ' The prefix test runs after ToLower, so MAILTO: written in any case is stripped too.
        If (emailDestinatario.StartsWith(PARAM_MAILTO)) Then emailDestinatario = emailDestinatario.Substring(PARAM_MAILTO.Length)
        recipientString &= emailDestinatario
      Next

      ' EscapeDataString turns spaces into %20 and &, # and ? into %26, %23 and %3F, so "Ordine 12"
      ' becomes "Ordine%2012". An empty result leaves the parameter out.
      oggetto = Uri.EscapeDataString(oggetto.Trim)
      testo = Uri.EscapeDataString(testo.Trim)
      Dim emailString As String = PARAM_MAILTO & recipientString
      If (oggetto.Length > 0) Then
        ' Because of the ? test, whichever parameter comes first opens the query and any later one
        ' is joined with &.
        emailString &= IIf(emailString.Contains("?"), "&", "?")
        emailString &= PARAM_SUBJECT & oggetto
      End If
      If (testo.Length > 0) Then
        emailString &= IIf(emailString.Contains("?"), "&", "?")
        emailString &= PARAM_BODY & testo
      End If

      'Apro email
      Diagnostics.Process.Start(emailString)
    Catch ex As Exception
      ' Every failure lands here and becomes False, including a Nothing array, subject or body
      ' reaching Trim, or Process.Start throwing.
      returnValue = False
    End Try

    Return (returnValue)
  End Function

  '********************
  '* Apertura complessa
  '********************
  Private _destinatari As List(Of String) = Nothing
  Private _destinatariCC As List(Of String) = Nothing
  Private _destinatariBCC As List(Of String) = Nothing

  Private _oggetto As String = String.Empty
  Private _testo As String = String.Empty

  ''' <summary>
  ''' All three lists are created here and never replaced, so callers can add to Destinatari,
  ''' DestinatariCC and DestinatariBCC without checking for Nothing.
  ''' </summary>
  Public Sub New()
    _destinatari = New List(Of String)
    _destinatariCC = New List(Of String)
    _destinatariBCC = New List(Of String)
  End Sub

  '********************
  '* Destinatari
  '********************
  Public ReadOnly Property Destinatari() As List(Of String)
    Get
      Return (_destinatari)
    End Get
  End Property

  Public ReadOnly Property DestinatariCC() As List(Of String)
    Get
      Return (_destinatariCC)
    End Get
  End Property

  Public ReadOnly Property DestinatariBCC() As List(Of String)
    Get
      Return (_destinatariBCC)
    End Get
  End Property

  '********************
  '* Oggetto/Testo Email
  '********************
  Public Property Oggetto() As String
    Get
      Return (_oggetto)
    End Get
    Set(ByVal value As String)
      ' Assigning Nothing throws here, since Trim is called on the value.
      _oggetto = value.Trim
    End Set
  End Property

  Public Property Testo() As String
    Get
      Return (_testo)
    End Get
    Set(ByVal value As String)
      _testo = value.Trim
    End Set
  End Property

  '********************
  '* Invio Email
  '********************
  Public Sub ApriMail()
    ' Each list gets the same trim, lowercase, mailto: strip and comma join as in ApriEmail; an
    ' empty list yields an empty string.
    Dim toAddresses As String = String.Empty
    For Each emailDestinatario As String In _destinatari
      If Not (toAddresses.Length = 0) Then toAddresses &= ","
      emailDestinatario = emailDestinatario.Trim.ToLower
      If (emailDestinatario.StartsWith(PARAM_MAILTO)) Then emailDestinatario = emailDestinatario.Substring(PARAM_MAILTO.Length)
      toAddresses &= emailDestinatario
    Next

    Dim ccString As String = String.Empty
    For Each emailDestinatario As String In _destinatariCC
      If Not (ccString.Length = 0) Then ccString &= ","
      emailDestinatario = emailDestinatario.Trim.ToLower
      If (emailDestinatario.StartsWith(PARAM_MAILTO)) Then emailDestinatario = emailDestinatario.Substring(PARAM_MAILTO.Length)
      ccString &= emailDestinatario
    Next

    Dim bccString As String = String.Empty
    For Each emailDestinatario As String In _destinatariBCC
      If Not (bccString.Length = 0) Then bccString &= ","
      emailDestinatario = emailDestinatario.Trim.ToLower
      If (emailDestinatario.StartsWith(PARAM_MAILTO)) Then emailDestinatario = emailDestinatario.Substring(PARAM_MAILTO.Length)
      bccString &= emailDestinatario
    Next

    ' The escaped text is stored back in the fields, so Oggetto and Testo return the escaped form
    ' after this call.
    _oggetto = Uri.EscapeDataString(_oggetto.Trim)
    _testo = Uri.EscapeDataString(_testo.Trim)

    'Preparo url
    Dim emailString As String = PARAM_MAILTO & toAddresses
    If (ccString.Length > 0) Then
      emailString &= IIf(emailString.Contains("?"), "&", "?")
      emailString &= PARAM_CC & ccString
    End If
    If (bccString.Length > 0) Then
      emailString &= IIf(emailString.Contains("?"), "&", "?")
      emailString &= PARAM_BCC & bccString
    End If
    If (_oggetto.Length > 0) Then
      emailString &= IIf(emailString.Contains("?"), "&", "?")
      emailString &= PARAM_SUBJECT & _oggetto
    End If
    If (_testo.Length > 0) Then
      emailString &= IIf(emailString.Contains("?"), "&", "?")
      emailString &= PARAM_BODY & _testo
    End If

    'Apro email
    Diagnostics.Process.Start(emailString)
  End Sub
End Class
