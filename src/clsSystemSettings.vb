' Holds application-wide settings: some are plain in-memory values (application path, update base
' address, update object, download flag, reference table list), and others are read from or
' written to the SystemTribal and Assessment_Date tables through clsQuery on every access, with
' nothing cached. Stored flags use the text 'Y' for on and anything else for off. Database
' failures are mostly written to frmMain.Log instead of being raised, so the getters fall back to
' False or the current time. LastAssessmentDate reads the UseLastAssessmentDate property first, so
' each read of the date can run two queries.
#Region " Imports "
Imports System.Data.SQLite
#End Region

Public Class clsSystemSettings
    ''' <summary>
    ''' Overwritten on every TribalMode read, so it only holds the value from the last read.
    ''' </summary>
    Private _bTribalMode As Boolean = False
    Private _bSetDefaultAssessmentDate As Boolean = False
    Private _oUpdates As clsCheckForUpdates
    Private _bUpdatesDownloaded As Boolean = False
    ''' <summary>
    ''' Created once and handed out by reference; there is no setter, so callers change the list in
    ''' place.
    ''' </summary>
    Private _lstReferenceTables As New List(Of clsAReferenceTable)
    Private _strAppPath As String = ""
    ''' <summary>
    ''' Read-only base address for update downloads, fixed in code.
    ''' </summary>
    Private _strBaseURL As String = "https://qa-updates.example/codes/qa/"

    Public Sub New()
        ' Created here so oUpdates is never Nothing unless a caller assigns Nothing through the
        ' setter.
        _oUpdates = New clsCheckForUpdates
    End Sub

    Public Property AppPath As String
        Get
            Return _strAppPath
        End Get
        Set(value As String)
            _strAppPath = value
        End Set
    End Property

    Public ReadOnly Property BaseURL As String
        Get
            Return _strBaseURL
        End Get
    End Property

    Public Property TribalMode() As Boolean
        Get
            ' Reads the first column of the first row on every call. Only the exact,
            ' case-sensitive text 'Y' gives True. An empty table makes Rows(0) throw; that is
            ' caught and logged, and the result is False.
            Dim oQuery As New clsQuery
            Dim strValue As String = "N"
            _bTribalMode = False

            Try
                Dim oData As DataTable = oQuery.Execute("Select Tribal_Mode From SystemTribal")

                If IsNothing(oData) = False Then
                    strValue = oData.Rows(0)(0)
                    If strValue = "Y" Then _bTribalMode = True
                End If
            Catch ex As Exception
                frmMain.Log.LogError = "clsSystemSettings.TribalMode.Get Failed [" & ex.Message & "]"
            End Try

            Return _bTribalMode

        End Get
        Set(value As Boolean)
            ' Treats SystemTribal as a one-row table: the update has no WHERE clause, so it
            ' changes every row. If it changes none, one row is inserted. For example, on an empty
            ' table, setting True updates 0 rows and then inserts 'Y'.
            Dim oQuery As New clsQuery
            Dim intUpd As Integer = 0
            Dim strTribal As String = "N"

            Try
                If value = True Then
                    strTribal = "Y"
                End If

                intUpd = oQuery.Update("Update SystemTribal Set Tribal_Mode = '" & strTribal & "'")

                If intUpd < 1 Then
                    ' perhaps record has not been setup yet so create it
                    frmMain.Log.LogError = "clsSystemSettings.TribalMode.Set was NOT updated trying insert..."
                    intUpd = oQuery.Insert("Insert Into SystemTribal (Tribal_Mode) Values ('" & strTribal & "')")
                    If intUpd < 1 Then
                        frmMain.Log.LogError = "clsSystemSettings.TribalMode.Set INSERT FAILED"
                    End If
                End If
            Catch ex As Exception
                frmMain.Log.LogError = "clsSystemSettings.TribalMode.Set was NOT updated [" & ex.Message & "]"
            End Try
        End Set
    End Property

    Public Property oUpdates() As clsCheckForUpdates
        Get
            Return _oUpdates
        End Get
        Set(value As clsCheckForUpdates)
            _oUpdates = value
        End Set
    End Property

    Public Property UseLastAssessmentDate() As Boolean
        Get
            ' Same single-row pattern as TribalMode: the first value must be exactly 'Y' for True,
            ' and an empty table or any query error yields False.
            Dim oQuery As New clsQuery
            Dim strValue As String = "N"
            Dim bUseLastAssessmentDate As Boolean = False
            Try
                Dim oData As DataTable = oQuery.Execute("Select UseDefaultAssessmentDate From Assessment_Date")
                If IsNothing(oData) = False Then
                    strValue = oData.Rows(0)(0)
                    If strValue = "Y" Then bUseLastAssessmentDate = True
                End If
            Catch ex As Exception
                frmMain.Log.LogError = "clsSystemSettings.UseLastAssessmentDate.UseLastAssessmentDate.Get Failed [" & ex.Message & "]"
            End Try
            Return bUseLastAssessmentDate
        End Get
        Set(value As Boolean)
            Dim oQuery As New clsQuery
            Dim intUpd As Integer = 0
            Dim strLastAssessmentDate As String = "N"

            If value = True Then
                strLastAssessmentDate = "Y"
            End If

            ' This setter never inserts. An update count other than exactly 1, either no row or
            ' several rows, is only logged.
            intUpd = oQuery.Update("Update Assessment_Date Set UseDefaultAssessmentDate = '" & strLastAssessmentDate & "'")

            If intUpd <> 1 Then
                frmMain.Log.LogError = "clsSystemSettings.UseLastAssessmentDate.UseDefaultAssessmentDate was NOT updated"
            End If

        End Set
    End Property

    Public Property LastAssessmentDate() As Date
        Get
            ' Starts from whatever clsDate.AsString returns. The stored date replaces it only when
            ' UseLastAssessmentDate reads True and the query returns a table.
            Dim strLastAssessmentDate As String = ""
            strLastAssessmentDate = clsDate.AsString
            Dim bUseLastAssessmentDate As Boolean = False
            Dim strValue As String = "N"
            Dim oQuery As New clsQuery
            Dim oData As DataTable
            ' Fallback result: if parsing below throws, the date and time captured at the start of
            ' the get is returned.
            Dim dtmLast As Date = Now

            Try
                If UseLastAssessmentDate = True Then
                    oData = oQuery.Execute("Select AssessmentDate From Assessment_Date")
                    If IsNothing(oData) = False Then
                        strLastAssessmentDate = oData.Rows(0)(0)
                    End If
                End If
            Catch ex As Exception

                frmMain.Log.LogError = "clsSystemSettings.UseLastAssessmentDate.UseLastAssessmentDate.Get Failed [" & ex.Message & "]"

            End Try
            Try
                dtmLast = clsDate.AsDate(strLastAssessmentDate)

            Catch ex As Exception

            End Try

            Return dtmLast

        End Get
        Set(value As Date)
            Dim oQuery As New clsQuery
            Dim intUpd As Integer = 0

            ' Writes the short-date form of value, which follows the current culture's format.
            intUpd = oQuery.Update("Update Assessment_Date Set AssessmentDate = '" & value.ToShortDateString & "'")

            If intUpd = 0 Then
                ' perhaps record has not been setup yet so create it
                frmMain.Log.LogDebug = "clsSystemSettings.UseLastAssessmentDate.UseDefaultAssessmentDate was NOT updated, attempting to insert records..."
                ' The inserted row also sets the flag to 'Y', so the next LastAssessmentDate read
                ' uses the stored date.
                intUpd = oQuery.Insert("Insert Into Assessment_Date (AssessmentDate, UseDefaultAssessmentDate) Values('" & value.ToString & "', 'Y')")
                If intUpd = 0 Then
                    frmMain.Log.LogError = "clsSystemSettings.UseLastAssessmentDate.UseDefaultAssessmentDate was NOT updated"
                End If
            End If

        End Set
    End Property

    Public ReadOnly Property ReferenceTables As List(Of clsAReferenceTable)
        Get
            Return _lstReferenceTables
        End Get
    End Property

    ''' <summary>
    ''' Kept in memory only; it is not saved to the database.
    ''' </summary>
    Public Property UpdatesDownloaded As Boolean
        Get
            Return _bUpdatesDownloaded
        End Get
        Set(value As Boolean)
            _bUpdatesDownloaded = value
        End Set
    End Property

    ''' <summary>
    ''' formats string assuming data is entered MMDDYYYY or other variations by calling clsDate.AsString
    ''' </summary>
    ''' <param name="pstrDate"></param>
    ''' <returns></returns>
    Public Function FormatDateFromString(pstrDate As String) As String
        Return clsDate.AsString(pstrDate, "")

    End Function
End Class
