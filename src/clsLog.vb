' Writes timestamped, level-tagged lines to a log file chosen at construction, which truncates any
' earlier file of that name. Each Log property setter is a write-only entry point that checks the
' current LogMode and then hands the tagged text to _writeLog, which stamps, writes and flushes it
' at once. Errors can also be echoed in a message box. LogClose ends the stream, and writes after
' it fail.
Option Explicit On


Imports System.IO
Public Class clsLog
    Private _strLogFileName As String = "QATransactionGenerator.log"
    Private _fLog As StreamWriter
    Private _enLogMode As clsLog.LogModes
    Private _bDisplayErrorsAsMessageBox As Boolean = False
    ''' <summary>
    ''' Lower values log more: a message is written when the mode is at or below its level, and
    ''' DebugMode admits all of them. In WarningMode (20), LogInfo is skipped because 20 is above
    ''' 10, while warnings and errors are written.
    ''' </summary>
    Public Enum LogModes
        InformationMode = 10
        WarningMode = 20
        ErrorMode = 30
        DebugMode = 40
    End Enum
    Public Sub New(ByVal pstrLogFile As String, Optional ByVal penLogMode As LogModes = LogModes.ErrorMode)
        ' This checks the default name held by the field before it is replaced, so a file with
        ' that name in the working directory is removed; the caller's file is emptied by the
        ' StreamWriter opened without append.
        If My.Computer.FileSystem.FileExists(_strLogFileName) Then
            My.Computer.FileSystem.DeleteFile(_strLogFileName)
        End If
        _strLogFileName = pstrLogFile
        _enLogMode = penLogMode
        _fLog = New StreamWriter(_strLogFileName, False)
        _bDisplayErrorsAsMessageBox = False
    End Sub
    ''' <summary>
    ''' Closes the log file stream
    ''' </summary>
    Public Sub LogClose()
        _fLog.Close()
    End Sub
    Public Property DisplayErrorsAsMessageBox() As Boolean
        Get
            Return _bDisplayErrorsAsMessageBox
        End Get
        Set(value As Boolean)
            _bDisplayErrorsAsMessageBox = value
        End Set
    End Property
    Public Property LogMode() As LogModes
        Get
            Return _enLogMode
        End Get
        Set(value As LogModes)
            _enLogMode = value
        End Set
    End Property

    Public WriteOnly Property LogDebug() As String
        Set(value As String)
            If _enLogMode <= LogModes.DebugMode Then
                _writeLog(".DEBUG." & Chr(Keys.Tab) & value)
            End If

        End Set
    End Property
    Public WriteOnly Property LogError() As String
        Set(value As String)
            If (_enLogMode <= LogModes.ErrorMode) Or (_enLogMode = LogModes.DebugMode) Then
                _writeLog("*ERROR*" & Chr(Keys.Tab) & value)
                If Me.DisplayErrorsAsMessageBox Then MsgBox("*ERROR*" & Chr(Keys.Tab) & value, MsgBoxStyle.Exclamation, "To turn off remove startup parameter DISPLAY_ERRORS")

            End If
        End Set
    End Property
    Private Sub _writeLog(ByVal pstrLog As String)
        Dim dt As Date = clsDate.AsDate()

        ' The stamp comes from clsDate.AsDate(), which carries the day with a zero time of day and
        ' also resets the thread culture; Flush after every line keeps the file current if the
        ' program stops.
        _fLog.Write(dt.ToString() & Chr(Keys.Tab) & pstrLog & Chr(Keys.Return) & Chr(Keys.LineFeed))
        _fLog.Flush()
    End Sub
    Public WriteOnly Property LogInfo() As String
        Set(value As String)
            If (_enLogMode <= LogModes.InformationMode) Or (_enLogMode = LogModes.DebugMode) Then
                _writeLog("-^INFO^" & Chr(Keys.Tab) & value)
            End If

        End Set
    End Property
    Public WriteOnly Property LogWarning() As String
        Set(value As String)
            If (_enLogMode <= LogModes.WarningMode) Or (_enLogMode = LogModes.DebugMode) Then
                _writeLog("-WARNING-" & Chr(Keys.Tab) & value)
            End If
        End Set
    End Property

End Class
