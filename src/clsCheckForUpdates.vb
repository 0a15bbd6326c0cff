Imports System.Environment
Imports System.IO
Imports System.Net
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Holds the fixed list of reference tables and works out which ones have newer data on the update
''' site than the local LastUpdated table records. The outcome is kept in _enUpdateState and read
''' back through UpdatesAvailable.
''' </summary>
Public Class clsCheckForUpdates

    ''' <summary>
    ''' Encapsulates the state of software/reference data updateds
    ''' </summary>
    ''' <remarks>The states are: available, not-available, required, optional</remarks>
    Public Enum UpdateStates
        ''' <summary>
        ''' The check methods here set only Available, NOTDEFINED or UpdateListNotProvided. A run
        ''' that finds nothing newer, or has no network, returns NOTDEFINED rather than
        ''' NotAvailable.
        ''' </summary>
        Available = 1
        NotAvailable = 2
        AvailableRequired = 3
        AvailableOptional = 4
        UpdateListNotProvided = 777
        NOTDEFINED = 888
        NetWorkError = 999
    End Enum

    Private _bUpdatesDownloaded As Boolean = False
    ''' <summary>
    ''' Starts as an empty list so the constructor can append to it. UpdateList can replace it, even
    ''' with Nothing, which DownloadAndCheckForUpdates reports as UpdateListNotProvided.
    ''' </summary>
    Private _lstUpdateFiles As List(Of clsAReferenceTable) = New List(Of clsAReferenceTable)
    Private _enUpdateState As UpdateStates
    ''' <summary>
    ''' Shared by every instance. Both qat_update.txt and each table file are fetched relative to
    ''' this address.
    ''' </summary>
    Public Shared BaseURL As String = "https://referencedata.example/codes/qa/"
    Private _oBlockDownloadedSub As EventHandler

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks>
    ''' This function initializes the class
    ''' </remarks>
    Public Sub New()
        ' Builds the table list. Its order is the order DownloadAndCheckForUpdates downloads the tables and
        ' advances the progress bar.
        frmMain.Log.LogInfo = "clsCheckForUpdates.New().Begin"

        ' If anything here throws, the tables added so far stay in the list and the object is
        ' still returned with that partial list.
        Try
            Dim oRefTable As clsAReferenceTable

            frmMain.Log.LogInfo = "clsCheckForUpdates.New().bForceUpdateForAllReferenceData = [" _
                & frmMain.oVersion.ForceUpdateForAllReferenceTables.ToString() & "]"
            ' Entries are later matched by DownloadName, without regard to case, and queried by
            ' TableName in LastUpdated. An index row whose name matches no entry is ignored.
            oRefTable = New clsAReferenceTable("ActionIndicators",
                "actionindicatorsv4.txt", False)
            oRefTable.DisplayName = "Action Indicators"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("Sampling_Methodologies",
                "SamplingMethodologiesV4.txt", False)
            oRefTable.DisplayName = "Sampling Methodologies"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("Agencies",
                "AgenciesV4.txt", False)
            oRefTable.DisplayName = "Agencies"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("Parameter_Codes",
                "parametersV4.txt", False)
            oRefTable.DisplayName = "Parameters"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("PQAOs",
                "pqaosV4.txt", False)
            oRefTable.DisplayName = "PQAOs"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("Sites",
                "SitesV4.txt", False)
            oRefTable.DisplayName = "Sites"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("States",
                "statesV4.txt", False)
            oRefTable.DisplayName = "States"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("Units",
                "unitsV4.txt", False)
            oRefTable.DisplayName = "Units"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("Sampler_Channels",
                "samplerchannelsV4.txt", False)
            oRefTable.DisplayName = "Sampler Channels"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("Site_Samplers",
                "SiteSamplersV4.txt", False)
            oRefTable.DisplayName = "Site Samplers"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("SRP_Standards",
                "SRPStandardsV4.txt", False)
            oRefTable.DisplayName = "SRP Standards"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("Assessment_Levels",
                "AssessmentLevelsV4.txt", False)
            oRefTable.DisplayName = "Assessment Levels"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("Tribal_Areas",
                "TribalAreasV4.txt", False)
            oRefTable.DisplayName = "Tribal Areas"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("AAPGVP_Producers",
                "ProducerIDsV4.txt", False)
            oRefTable.DisplayName = "Producer IDs"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("Protocols",
                "ProtocolsV4.txt", False)
            oRefTable.DisplayName = "Protocols"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("Monitors",
                "MonitorsV4.txt", False)
            oRefTable.DisplayName = "Monitors"
            _lstUpdateFiles.Add(oRefTable)

            oRefTable = New clsAReferenceTable("Issues",
                "qatissuesV4.txt", False)
            oRefTable.DisplayName = "Issues"
            _lstUpdateFiles.Add(oRefTable)
        Catch Ex As Exception
            frmMain.Log.LogError = "clsCheckForUpdates.New().Exception: " & Ex.Message
        End Try
        frmMain.Log.LogInfo = "clsCheckForUpdates.New().End"
    End Sub

    ''' <summary>
    ''' Returns the current update state
    ''' </summary>
    ''' <value>UpdateStates</value>
    ''' <returns>UpdateStates</returns>
    ''' <remarks></remarks>

    Public ReadOnly Property UpdatesAvailable As UpdateStates
        Get
            ' Every read of the state is logged.
            frmMain.Log.LogInfo() = "clsCheckForUpdates.UpdatesAvailable = " & _enUpdateState.ToString()
            Return _enUpdateState
        End Get
    End Property


    ''' <summary>
    ''' Gets or sets the list of reference tables to be checked/updated
    ''' </summary>
    ''' <value>List of clsAReferenceTable(s)</value>
    ''' <returns>List of clsAReferenceTable(s)</returns>
    ''' <remarks></remarks>
    Public Property UpdateList As List(Of clsAReferenceTable)
        Get
            Return _lstUpdateFiles
        End Get

        Set(value As List(Of clsAReferenceTable))
            ' Accepts Nothing. DownloadAndCheckForUpdates then returns UpdateListNotProvided without
            ' downloading anything.
            _lstUpdateFiles = value

            Return
        End Set
    End Property

    ''' <summary>
    ''' Checks for updates
    ''' </summary>
    ''' <param name="pbProgress">Progress bar to use for provifing a visual display</param>
    ''' <returns>UpdateStates</returns>
    ''' <remarks>The processing steps:
    ''' <list type="Number">
    ''' <item>
    ''' Look for the qat_update file on the update site.  
    ''' This file is used to identify each reference file list. 
    ''' The first call is used to tell the user how many updates are available only.
    ''' </item>
    ''' <item>
    ''' Go through the files individually and check LastUpdated against the database, if newer more recent
    ''' it will be updated when the user calls UpdateFiles.
    ''' </item>
    ''' </list>
    ''' </remarks>
    Public Function CheckForUpdates(Optional ByRef pbProgress As ProgressBar = Nothing) As UpdateStates
        ' call update for qat software
        Dim strUpdateFile As String = "qat_update.txt"
        ' Set True again for each row, and False by a row whose name or count cannot be read, so
        ' only that row is skipped. End of file also sets it False.
        Dim bRetVal As Boolean = True ' ready for optimisim
        Dim oQAgUpdate As clsUpdateQAG
        Dim oQuery As clsQuery

        Dim oParser As TextFieldParser
        Dim oFileInfo As FileInfo
        Dim strTable As String = ""
        Dim strReferenceTable As String = ""

        Dim strDate As String = ""

        ' Line count read from the third field of each index row. It is stored on the matching
        ' table as CheckSum.
        Dim lCheckSum As ULong = 0

        Dim dt As DataTable = Nothing
        Dim strLastUpdated As String = ""

        frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.Begin"

        Dim oWebFile As clsWebFile

        ' Reset at the start of each run so an Available from an earlier run is not returned
        ' again.
        _enUpdateState = UpdateStates.NOTDEFINED '##################################################################################

        'Ensure we're using TLS 1.2 to connect, otherwise our WebClient (file download) chokes on the FTPS connection!
        ' See MSDN Documentation at:
        ' http://msdn.microsoft.com/en-us/library/827gf7e2(v=vs.110).aspx
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        ' create and read qat_update file to check and see if a newer version of the qat software is available.
        ' a. qat_update.txt resides on the update site.
        ' b. Read it.
        ' c. if qat software is newer than the software available to the user, the user is told an update

        oQAgUpdate = New clsUpdateQAG
        ' ForceUpdateForAllReferenceTables is read from this value inside the loop, so oVersion
        ' must be refreshed before the loop starts.
        frmMain.oVersion = oQAgUpdate.CheckForUpdate       ' get the latest software values from registry.          

        ' file already exists. delete the file.
        If My.Computer.Network.IsAvailable() Then
            ' Any failure while downloading or opening the index file is logged here. The method
            ' then returns whatever state it had reached.
            Try
                ' A stale copy is removed first so the File.Exists test below only sees the fresh
                ' download. File.Delete does not throw when the file is absent.
                oWebFile = New clsWebFile      ' the object containing the common properties to download from the web site.
                ' 1. kill the existing file from the current directory, if it exists
                File.Delete(CurrentDirectory & "/" & strUpdateFile)

                ' 2. simply download the update txt file from the web site. 
                'If active does not have the update file we either don't have a connection or we don't have security rights to download.                 
                If oWebFile.Download(BaseURL, strUpdateFile, frmMain.TestMode) > 0 Then
                    ' at this point the file has been downloaded and we can process it. 
                    If File.Exists(strUpdateFile) Then     ' still there?
                        ' 3. at this point we have established that it has the update file and should read it  
                        oParser = New TextFieldParser(strUpdateFile)
                        oQuery = New clsQuery

                        frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.GetFileInfo(" & strUpdateFile & ")"
                        oFileInfo = My.Computer.FileSystem.GetFileInfo(strUpdateFile)

                        Dim dtParsedLastUpdated As DateTime       ' temp date from text file only

                        ' Each index row is "file name|date|line count". The file name is matched
                        ' against DownloadName, the date is compared with the database, and the
                        ' count becomes CheckSum.
                        oParser.TextFieldType = FieldType.Delimited
                        oParser.SetDelimiters("|")
                        Dim currentRow As String()
                        Do
                            ' Any exception not caught by a narrower handler leaves the loop, so
                            ' rows after it are never examined.
                            Try
                                strLastUpdated = ""
                                bRetVal = True

                                ' Cleared for each row so one table's query result cannot be
                                ' reused for the next.
                                If Not IsNothing(dt) Then
                                    dt = Nothing
                                End If

                                'Loop through all fields in the file. 
                                'If any lines are corrupt, report an error and continue
                                currentRow = oParser.ReadFields()

                                ' ReadFields returns Nothing at end of file or on an empty file.
                                If IsNothing(currentRow) Then
                                    ' end of file or file empty.
                                    bRetVal = False
                                    Exit Do
                                End If
                                ' read the text file and determine the reference file name to download:
                                Try
                                    ' A row with no fields throws here. It is marked bad instead
                                    ' of stopping the loop.
                                    strTable = currentRow(0)
                                Catch ex As Exception
                                    bRetVal = False
                                End Try

                                ' get the date from the text file
                                Try
                                    ' DateTime.Parse follows the current culture. A missing or
                                    ' unreadable date falls back to today, which is later than any
                                    ' stored date before today, so the table is flagged.
                                    dtParsedLastUpdated = DateTime.Parse(currentRow(1))
                                Catch ex As Exception
                                    dtParsedLastUpdated = DateTime.Today()
                                End Try

                                ' get the checksum from the text file
                                Try
                                    ' Convert.ToUInt64 rejects negatives and non-digits. A missing
                                    ' third field also lands in this handler.
                                    lCheckSum = Convert.ToUInt64(currentRow(2))
                                Catch ex As Exception
                                    bRetVal = False
                                End Try
                                strDate = clsDate.AsString(dtParsedLastUpdated)

                                frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.strDate = " & strDate
                                frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.strLine(1) = " & currentRow(0)

                                Try
                                    frmMain.Log.LogInfo = "clsCheckForUpdates._lastUpdate.dtLastUpdated = " & strDate
                                Catch ex As Exception
                                End Try

                                If bRetVal Then
                                    Dim oRefTable As clsAReferenceTable = Nothing

                                    ' Returns Nothing for an unknown file name. That row is then
                                    ' skipped.
                                    oRefTable = _findRefTable(strTable)

                                    If Not IsNothing(oRefTable) Then
                                        ' Found the Reference Table applicable for this file
                                        ' Set this file's "last updated" value to the date from the "Update Files" data
                                        oRefTable.LastUpdated = dtParsedLastUpdated
                                        ' DownloadAndCheckForUpdates passes this value to CheckSumIsValid
                                        ' with the downloaded file's line count. It relies on this
                                        ' run having filled it in first.
                                        oRefTable.CheckSum = lCheckSum

                                        Try
                                            ' Get the LastUpdated record from the "LastUpdated" table.
                                            oQuery.Table = oRefTable.TableName
                                            ' Single quotes in the table name are doubled so the
                                            ' SQL literal stays closed.
                                            oQuery.SQLQuery = "Select LastUpdate From LastUpdated Where ReferenceTable = '" & Replace(oRefTable.TableName, "'", "''") & "'"
                                            dt = oQuery.Execute()

                                            ' With no result, 1999/01/01 is used, so any later
                                            ' date in the index file counts as newer.
                                            If IsNothing(dt) Then
                                                ' There is no "lastUpdated" for this table, assign an older (January 1 1999) date
                                                strLastUpdated = "1999/01/01"
                                            End If

                                            If Not IsNothing(dt) Then
                                                ' there IS a "LastUpdated" in the DB Table for the Reference File, so use it
                                                If dt.Rows.Count > 0 Then
                                                    strLastUpdated = clsDate.AsString(CType(dt.Rows(0)("LastUpdate"), String), "1999/01/01")
                                                Else
                                                    strLastUpdated = "1999/01/01"
                                                End If
                                            End If

                                            ' The last case is that the user can force an update for ALL reference tables.
                                            ' If this is the case you just set the lastUPdated date to an older date value as above.
                                            If (frmMain.oVersion.ForceUpdateForAllReferenceTables = True) Then
                                                ' Forcing replaces the database date with
                                                ' 1999/01/01. Every listed table dated after that is
                                                ' then flagged.
                                                strLastUpdated = "1999/01/01"
                                            End If

                                            frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.ForceUpdateForAllReferenceTables: " & frmMain.oVersion.ForceUpdateForAllReferenceTables.ToString()
                                            frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.strLastUpdated (database): " & strLastUpdated
                                            ' Compare the two dates, if the downloaded/PARSED last updated is more recent than the DB table, update!
                                            Try
                                                Dim dtLastUpdate As DateTime = clsDate.AsDate(strLastUpdated)

                                                ' The comparison is strict. When the index date
                                                ' equals the stored date, no update is flagged.
                                                If oRefTable.LastUpdated > dtLastUpdate Then
                                                    ' yes we have an updated reference file. 
                                                    frmMain.bPopulateUpdateList = True

                                                    oRefTable.UpdateAvailable = True
                                                    _enUpdateState = UpdateStates.Available
                                                    frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.oRefTable.NeedsUpdating = True"
                                                    frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.enUpdateState = UpdateStates.Available"
                                                    ' Lets the UI repaint between tables. User events
                                                    ' can also run at this point.
                                                    Application.DoEvents()
                                                Else
                                                    oRefTable.UpdateAvailable = False
                                                End If
                                            Catch Ex As Exception
                                                frmMain.Log.LogError = "clsCheckForUpdates.CheckForUpdates.dtLastUpdate = strLastUpdate.Exception: " & Ex.Message
                                            End Try
                                        Catch Ex As Exception
                                            frmMain.Log.LogError = "clsCheckForUpdates.CheckForUpdates.Exception.Read download file: " & Ex.Message
                                            ' If the database lookup fails, the table is marked as
                                            ' having no update rather than stopping the loop.
                                            oRefTable.UpdateAvailable = False
                                        End Try
                                    End If
                                End If

                            Catch Ex As Exception
                                'completely idiot-proofed 
                                Exit Do
                            End Try
                        Loop
                        oParser.Close()
                    End If
                End If
            Catch Ex As Exception
                frmMain.Log.LogError = "clsCheckForUpdates.CheckForUpdates.File[" & BaseURL & strUpdateFile & ".ex [" & Ex.Message & "]"
            End Try
        End If
        frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.End"
        Return _enUpdateState
    End Function

    ''' <summary>
    ''' Matches case-insensitively and returns the first entry found. A duplicate DownloadName later
    ''' in the list is never reached.
    ''' </summary>
    Private Function _findRefTable(ByVal pstrRefFileName As String) As clsAReferenceTable
        ' Take the name of the file downloaded from the "update file attributes" and find the related code table to be checked
        Dim oRet As clsAReferenceTable = Nothing

        Dim strFile As String = pstrRefFileName.ToUpper()

        For Each oTable As clsAReferenceTable In _lstUpdateFiles
            If oTable.DownloadName.ToUpper() = strFile Then
                oRet = oTable
                Exit For
            End If
        Next

        Return oRet
    End Function

    ''' <summary>
    ''' Checks for updates
    ''' </summary>
    ''' <param name="pbProgress">Progress bar to use for provifing a visual display</param>
    ''' <returns>UpdateStates</returns>
    ''' <remarks>The processing steps:
    ''' <list type="Number">
    ''' <item>
    ''' Download each reference file in the update list.
    ''' </item>
    ''' <item>
    ''' Go through the files individually and check LastUpdated against the database, if newer more recent
    ''' it will be updated when the user calls UpdateFiles.
    ''' </item>
    ''' </list>
    ''' </remarks>
    Public Function DownloadAndCheckForUpdates(Optional ByRef pbProgress As ProgressBar = Nothing) As UpdateStates
        ' call update for qat software

        _enUpdateState = UpdateStates.NOTDEFINED '##################################################################################

        frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.Begin"

        Dim oQAgUpdate As clsUpdateQAG = New clsUpdateQAG
        Dim bDownloadOK As Boolean = False
        Dim bChecksumOK As Boolean = False

        frmMain.oVersion = oQAgUpdate.CheckForUpdate       ' get the latest software values from registry.          

        ' A list that is Nothing yields UpdateListNotProvided. An empty list leaves the state as
        ' NOTDEFINED.
        If Not _lstUpdateFiles Is Nothing Then
            ' Being run from an individual button
            ' check the entire list because it is a user request ran from a button

            If My.Computer.Network.IsAvailable() Then
                Dim oWebFile As clsWebFile = New clsWebFile

                frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.My.Computer.Netword.IsAvailable = TRUE"
                Dim enUpdateStateTemp = UpdateStates.NotAvailable

                If Not pbProgress Is Nothing Then
                    pbProgress.Value = 0
                    ' Each table is worth 100 steps. With the 17 tables built by the constructor,
                    ' Maximum is 1700.
                    pbProgress.Maximum = _lstUpdateFiles.Count * 100
                End If

                ' analyze the entire list, one at a time so we can display progress for long operations.

                oWebFile.TimeOut = 30 * 60 * 1000      ' it is milliseonds.  30 * 60 = 1,800 seconds * 1000 = 30 minutes.

                ' Downloads every table and decides from the file's own first line whether it is
                ' newer than the database.
                For Each oRefTable As clsAReferenceTable In _lstUpdateFiles
                    ' Check for update each file                   
                    Dim oFileInfo As IO.Stream = Nothing
                    Dim lFileCheckSum As ULong = 0
                    Dim strReferenceBackUpFile As String = "QATReferenceData.dat"     ' backup name

                    ' Reset for each table so one table's successful download does not carry over
                    ' to the next.
                    bDownloadOK = False
                    bChecksumOK = False

                    Try
                        ' Keeps the UI responsive between downloads, which can take up to the
                        ' 30-minute timeout each.
                        System.Windows.Forms.Application.DoEvents()

                        ' 1. get the file, if it exists. 
                        frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.downloading file " & oRefTable.DownloadName

                        Try
                            ' Only a return above zero is treated as a successful download. The
                            ' file is read back below from the current directory under
                            ' DownloadName.
                            lFileCheckSum = oWebFile.Download(BaseURL, oRefTable.DownloadName, frmMain.TestMode)
                            If lFileCheckSum > 0 Then
                                bDownloadOK = True
                            End If
                        Catch ex As Exception
                            frmMain.Log.LogError = "clsCheckForUpdates.CheckForUpdates.downloading file [" & oRefTable.DownloadName & "] ex [" & ex.Message & "]"
                            oRefTable.UpdateAvailable = False
                            bDownloadOK = False
                        End Try

                        If bDownloadOK Then
                            ' 3. File download successful, so determine if we have a good download using checksum
                            Try
                                ' ReadAllLines counts every line, including the first (date) line.
                                ' For example, a date line plus 250 data rows gives 251.
                                Dim lFileLineCount As Long = System.IO.File.ReadAllLines(oRefTable.DownloadName).Length
                                If oRefTable.CheckSumIsValid(CULng(lFileLineCount)) Then
                                    bChecksumOK = True
                                End If
                            Catch ex As Exception
                                frmMain.Log.LogError = "clsCheckForUpdates.CheckForUpdates.downloading file [" & oRefTable.DownloadName & "] Unable to get line count ex [" & ex.Message & "]"
                                oRefTable.UpdateAvailable = False
                                bChecksumOK = False
                            End Try

                            ' When the count does not pass CheckSumIsValid, UpdateAvailable is
                            ' left as it was.
                            If bChecksumOK Then
                                ' if it gets this far, the checksum check was successful.

                                Try
                                    ' read the downloaded file and get the "last updated date" from it.
                                    Dim strLastUpdated As String = ""
                                    Dim oQuery As clsQuery = New clsQuery
                                    Dim dt As DataTable = Nothing

                                    ' LastUpdated is overwritten here with the date from the
                                    ' file's first line, replacing the index-file date set by
                                    ' CheckForUpdates.
                                    Try
                                        ' get the "last updated" date from the file we just downloaded

                                        ' get the date from the We just read the text file
                                        oRefTable.LastUpdated = _lastUpdate(oRefTable)
                                        frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.LastUpdated (data file): " & oRefTable.LastUpdated.ToString()

                                        ' Get the (more recent) "last updated" date from the database LastUpdated table, for this table
                                        oQuery.Table = oRefTable.TableName
                                        oQuery.SQLQuery = "Select LastUpdate From LastUpdated Where ReferenceTable = '" & Replace(oRefTable.TableName, "'", "''") & "'"
                                        dt = oQuery.Execute()

                                        ' Without a stored date, 1999/01/01 makes any later file
                                        ' date count as newer.
                                        If IsNothing(dt) Then
                                            ' There is no "lastUpdated" for this table, assign a Default (older) date
                                            strLastUpdated = "1999/01/01"
                                        End If

                                        If IsNothing(dt) = False Then
                                            ' there IS a "LastUpdated" in the DB Table for the Reference File
                                            If dt.Rows.Count > 0 Then
                                                strLastUpdated = clsDate.AsString(dt.Rows(0)("LastUpdate"))
                                            Else
                                                strLastUpdated = "1999/01/01"
                                            End If
                                        End If


                                        ' The last case is that the user can force an update for ALL reference tables.
                                        ' If this is the case you just set the lastUPdated date to an older date value as above.
                                        If (frmMain.oVersion.ForceUpdateForAllReferenceTables = True) Then
                                            ' Forcing makes every table with a file date after
                                            ' 1999/01/01 count as newer.
                                            strLastUpdated = "1999/01/01"
                                        End If

                                        frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.ForceUpdateForAllReferenceTables: " & frmMain.oVersion.ForceUpdateForAllReferenceTables.ToString()
                                        frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.strLastUpdated (database): " & strLastUpdated

                                        Try
                                            Dim dtLastUpdate As DateTime = clsDate.AsDate(strLastUpdated)

                                            ' Equal dates do not flag an update.
                                            If oRefTable.LastUpdated > dtLastUpdate Then
                                                ' yes we have an updated reference file. 
                                                frmMain.bPopulateUpdateList = True

                                                oRefTable.UpdateAvailable = True
                                                _enUpdateState = UpdateStates.Available
                                                frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.oRefTable.NeedsUpdating = True"
                                                frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.enUpdateState = UpdateStates.Available"
                                                Application.DoEvents()
                                            Else
                                                oRefTable.UpdateAvailable = False
                                            End If
                                        Catch Ex As Exception
                                            frmMain.Log.LogError = "clsCheckForUpdates.CheckForUpdates.dtLastUpdate = strLastUpdate.Exception: " & Ex.Message
                                        End Try
                                    Catch ex As Exception
                                        frmMain.Log.LogError = "clsCheckForUpdates.CheckForUpdates.Exception.Write download file: " & ex.Message
                                    End Try
                                Catch ex As Exception
                                    frmMain.Log.LogError = "clsCheckForUpdates.CheckForUpdates.Exception.Read download file: " & ex.Message
                                    oRefTable.UpdateAvailable = False
                                End Try
                            End If
                        End If
                    Catch ex As Exception
                        frmMain.Log.LogError = "clsCheckForUpdates.CheckForUpdates.Exception.Download file: " & ex.Message
                        oRefTable.UpdateAvailable = False
                    End Try

                    If Not pbProgress Is Nothing Then
                        Try
                            ' Setting Value above Maximum throws. The empty Catch keeps that from
                            ' ending the loop.
                            pbProgress.Value += 100
                        Catch Ex As Exception
                        End Try

                    End If
                Next
            End If
        Else
            ' List of files to be checked/updated was not provided, can't run the check
            _enUpdateState = UpdateStates.UpdateListNotProvided
        End If
        frmMain.Log.LogInfo = "clsCheckForUpdates.CheckForUpdates.End.return enUpdateState = " & _enUpdateState.ToString()
        Return _enUpdateState
    End Function

    ''' <summary>
    ''' Determines the last updated date
    ''' </summary>
    ''' <param name="poRefTable">clsAReferenceTable object to be processed</param>
    ''' <returns>DateTime</returns>
    ''' <remarks>The date is read from the first line of the downloaded file.</remarks>
    Private Function _lastUpdate(ByVal poRefTable As clsAReferenceTable) As Date
        ' Deterimine the last updated date from this table. 

        frmMain.Log.LogInfo = "clsCheckForUpdates._lastUpdate.Begin"
        ' Starts as Nothing, which for Date is DateTime.MinValue. If conversion fails, that value
        ' is returned, and it is never later than a stored date.
        _lastUpdate = Nothing

        ' Opens the downloaded copy in the current directory, by DownloadName.
        Dim oParser As TextFieldParser = New TextFieldParser(poRefTable.DownloadName)
        Dim oFileInfo As FileInfo
        Dim strLine() As String
        Dim strDate As String = ""

        frmMain.Log.LogInfo = "clsCheckForUpdates._lastUpdate.GetFileInfo(" & poRefTable.DownloadName & ")"
        oFileInfo = My.Computer.FileSystem.GetFileInfo(poRefTable.DownloadName)

        oParser.TextFieldType = FieldType.Delimited
        oParser.SetDelimiters("|")

        ' Read the first line which contains the date updated

        strLine = oParser.ReadFields()
        oParser.Close()
        Dim dt As DateTime    ' temp date from text file only

        Try
            ' The date is the first field of the first line. If it cannot be parsed, today is
            ' used, which flags the table when the stored date is earlier.
            dt = DateTime.Parse(strLine(0))
        Catch ex As Exception
            dt = DateTime.Today
        End Try
        strDate = clsDate.AsString(dt)

        frmMain.Log.LogInfo = "clsCheckForUpdates._lastUpdate.strDate = " & strDate
        ' On an empty file strLine is Nothing, so this line throws. The caller's handler then logs
        ' the error, and the stored date is not compared.
        frmMain.Log.LogInfo = "clsCheckForUpdates._lastUpdate.strLine(0) = " & strLine(0)

        Try
            frmMain.Log.LogInfo = "clsCheckForUpdates._lastUpdate.dtLastUpdated = " & strDate
            _lastUpdate = clsDate.AsDate(strDate)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Loads each table marked UpdateAvailable from its downloaded file, in one database
    ''' transaction per table, so a file that fails to load leaves the old rows. The file's first
    ''' line is its date; every other line is a '|' row in the order of the table's columns. The
    ''' file's date is then recorded in LastUpdated. Returns the tables that were loaded.
    ''' </summary>
    Public Function UpdateFiles() As List(Of clsAReferenceTable)
        Dim lstUpdated As New List(Of clsAReferenceTable)
        Dim oLastUpdated As New clsAReferenceTable("LastUpdated", "", False)

        frmMain.Log.LogInfo = "clsCheckForUpdates.UpdateFiles.Begin"
        oLastUpdated.AddColumn("ReferenceTable", 255)
        oLastUpdated.AddColumn("LastUpdate", 10)
        For Each oRefTable As clsAReferenceTable In _lstUpdateFiles
            If oRefTable.UpdateAvailable Then
                Try
                    ' Counted again, since DownloadAndCheckForUpdates leaves the index check's flag set on a
                    ' file whose line count disagrees.
                    Dim astrLines() As String = File.ReadAllLines(oRefTable.DownloadName)
                    If Not oRefTable.CheckSumIsValid(CULng(astrLines.Length)) Then
                        Throw New InvalidDataException(astrLines.Length.ToString & " lines, the update site lists " & oRefTable.CheckSum.ToString)
                    End If
                    _loadTable(oRefTable, astrLines, oLastUpdated)
                    oRefTable.UpdateAvailable = False
                    lstUpdated.Add(oRefTable)
                    frmMain.Log.LogInfo = "clsCheckForUpdates.UpdateFiles loaded [" & oRefTable.TableName & "]"
                Catch ex As Exception
                    frmMain.Log.LogError = "clsCheckForUpdates.UpdateFiles [" & oRefTable.TableName & "] not loaded ex [" & ex.Message & "]"
                End Try
            End If
        Next
        frmMain.Log.LogInfo = "clsCheckForUpdates.UpdateFiles.End"
        Return lstUpdated
    End Function

    Private Sub _loadTable(ByVal poRefTable As clsAReferenceTable, ByVal pastrLines() As String, ByVal poLastUpdated As clsAReferenceTable)
        Dim oConnection As SQLiteConnection = New clsQuery().DBConnection

        oConnection.Open()
        Try
            Using oTransaction As SQLiteTransaction = oConnection.BeginTransaction()
                ' The table's own columns, in their order, give the layout of the file's rows.
                If poRefTable.Columns.Count = 0 Then
                    Using oCommand As New SQLiteCommand("Select * From " & poRefTable.TableName & " Limit 0", oConnection),
                          oReader As SQLiteDataReader = oCommand.ExecuteReader()
                        For i As Integer = 0 To oReader.FieldCount - 1
                            poRefTable.AddColumn(oReader.GetName(i), 255)
                        Next
                    End Using
                End If
                _execute(oConnection, poRefTable.DeleteStatement, Nothing, Nothing)
                For nLine As Integer = 1 To pastrLines.Length - 1
                    If pastrLines(nLine).Length > 0 Then
                        _execute(oConnection, poRefTable.InsertStatementAsParameters, poRefTable, pastrLines(nLine).Split("|"c))
                    End If
                Next
                Using oCommand As New SQLiteCommand("Delete From LastUpdated Where ReferenceTable = @ReferenceTable", oConnection)
                    oCommand.Parameters.AddWithValue("@ReferenceTable", poRefTable.TableName)
                    oCommand.ExecuteNonQuery()
                End Using
                _execute(oConnection, poLastUpdated.InsertStatementAsParameters, poLastUpdated, {poRefTable.TableName, clsDate.AsString(poRefTable.LastUpdated)})
                oTransaction.Commit()
            End Using
        Finally
            oConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Binds pastrValues to poTable's columns in order; a missing value is bound as NULL.
    ''' </summary>
    Private Sub _execute(ByVal poConnection As SQLiteConnection, ByVal pstrSQL As String, ByVal poTable As clsAReferenceTable, ByVal pastrValues() As String)
        Using oCommand As New SQLiteCommand(pstrSQL, poConnection)
            If poTable IsNot Nothing Then
                For i As Integer = 0 To poTable.Columns.Count - 1
                    oCommand.Parameters.AddWithValue("@" & poTable.Columns(i).ColumnName, If(i < pastrValues.Length, pastrValues(i), Nothing))
                Next
            End If
            oCommand.ExecuteNonQuery()
        End Using
    End Sub

End Class
