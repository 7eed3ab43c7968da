' Holds Italian message texts as constants. The validation header and the three notification texts
' repeat strings that CustomizeStrings sets on the Infragistics customizers, as separate literals.
Option Strict On
Option Explicit On

Namespace VeldalinMessaggi
Public Module _Messaggi

    Public Const MSG_VALIDAZIONE As String = "Salvataggio non riuscito per i seguenti errori:"

#Region "Modified string for language settings in Infragistics controls"
    Public Const NOTIFICATIONSETTINGS_TEXT As String = "Il valore '{0}' non è valido"
    Public Const NOTIFICATIONSETTINGS_REQUIREDVALUEMISSING As String = "Il valore non può essere vuoto"
    Public Const NOTIFICATIONSETTINGS_CONVERSIONFAILURE As String = "Il valore '{0}' non può essere convertito in '{1}'."
#End Region


#Region "Modified message for LegacyMessageBox"
    Public Const MSG_USCITA As String = "Uscendo dalla videata si perderanno le modifiche apportate ai dati."
    Public Const MSG_SALVATAGGIO As String = "Salvare i dati?"
    ''' <summary>
    ''' Joins the two texts above with vbCrLf, but writes them out again, so editing either one
    ''' leaves this unchanged.
    ''' </summary>
    Public Const MSG_USCITA_SALVATAGGIO As String = "Uscendo dalla videata si perderanno le modifiche apportate ai dati." + vbCrLf + "Salvare i dati?"
#End Region

End Module
End Namespace
