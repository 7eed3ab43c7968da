' Holds shared logger-name constants, a tri-state value for check boxes, and one message box
' object that callers reach through the MessageBox property, which creates it on first use.
Imports System.ComponentModel
Imports System.Drawing
Imports Infragistics.Win


Public Module Generico

#Region "Declare Costanti"

    Public Const LOG_LEVEL As String = "LogLevel"
    Public Const NOT_DEFINED As String = "NOT_DEFINED"
    Public Const FATAL_LOGGER As String = "FATAL_Logger"
    Public Const ERROR_LOGGER As String = "ERROR_Logger"
    Public Const WARNING_LOGGER As String = "WARNING_Logger"
    Public Const INFO_LOGGER As String = "INFO_Logger"
    Public Const DEBUG_LOGGER As String = "DEBUG_Logger"

    Friend Const COMBO_SELEZIONA As String = "SELEZIONA"
#End Region

#Region "Enum"
    ''' <summary>
    ''' Serve a determinare lo stato di un CheckBox.
    ''' </summary>
    Public Enum typeTriState
        ''' <summary>
        ''' Default is -1 so that it stays distinct from False (0) and True (1).
        ''' </summary>
        [Default] = -1
        [True] = 1
        [False] = 0
    End Enum

#End Region

#Region "_Messaggi"
    Private g_Messaggi As VeldalinMessageBox = Nothing
    Public ReadOnly Property MessageBox() As VeldalinMessageBox
        Get
            ' The first read creates the instance, and every later read returns that same object.
            If IsNothing(g_Messaggi) Then
                g_Messaggi = New VeldalinMessageBox
            End If
            Return g_Messaggi
        End Get
    End Property
#End Region

End Module
