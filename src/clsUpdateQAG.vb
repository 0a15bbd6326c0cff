Imports System.Net
Imports System.IO
Public Class clsUpdateQAG
#Region " Main function CheckForUpdate "
    ''' <summary>
    ''' Downloads the pipe-delimited QAGUpdate.txt, saves it in the working directory, and parses
    ''' one data row into a clsVersion. This function never throws. Any failure returns the object
    ''' with only the fields set before the failure.
    ''' </summary>
    Public Function CheckForUpdate() As clsVersion

        Dim oReturnedVersionData As New clsVersion

        ' With no network available, a new, untouched clsVersion is returned.
        If My.Computer.Network.IsAvailable = True Then  ' verify we are connected to a network before continuing
            Dim oWebClient = New WebClient
            Dim strURL As String
            Dim strFileName As String = "QAGUpdate.txt"
            Dim oStream As Stream = Nothing
            Dim oStreamReader As StreamReader
            Dim strContent As String
            Dim oStreamWriter As StreamWriter
            Dim oTextFieldParser As Microsoft.VisualBasic.FileIO.TextFieldParser
            Dim strCurrentRow() As String
            Dim intCount As Integer

            Try
                System.Windows.Forms.Application.DoEvents()
                ' Forces TLS 1.2 for the download. ServicePointManager applies this to the whole
                ' process.
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                strURL = clsCheckForUpdates.BaseURL & strFileName

                frmMain.Log.LogDebug = "clsCheckForUpdates.CheckForUpdates.downloading file " & strFileName

                Try
                    ' In TestMode, files are read from the "test/" folder under BaseURL.
                    If frmMain.TestMode = False Then
                        ' If this fails, oStream stays Nothing. The StreamReader below then
                        ' throws, and the outer Catch skips all parsing.
                        oStream = oWebClient.OpenRead(strURL)
                    Else
                        oStream = oWebClient.OpenRead(clsCheckForUpdates.BaseURL & "test/" & strFileName)
                    End If

                Catch ex As Exception

                    frmMain.Log.LogDebug = "clsCheckForUpdates.CheckForUpdates.downloading file.ERROR [" & ex.Message & "]"

                End Try

                Try
                    oStreamReader = New StreamReader(oStream)
                    strContent = oStreamReader.ReadToEnd
                    ' The relative path writes the file into the current working directory, and
                    ' TextFieldParser reads it back from there.
                    oStreamWriter = New StreamWriter(strFileName)

                    oStreamReader.Close()
                    oStreamWriter.Write(strContent)
                    oStreamWriter.Close()

                    oTextFieldParser = New FileIO.TextFieldParser(strFileName)

                    oTextFieldParser.TextFieldType = FileIO.FieldType.Delimited
                    oTextFieldParser.SetDelimiters("|")
                    strCurrentRow = oTextFieldParser.ReadFields
                    ' clsControlData.UpdateData data element structure: 
                    '0 = New Version Text file version number (compare to local version for new update need determination)
                    '1 = "REQUIRED" or "OPTIONAL" indicates if current build to be downloaded.
                    '2 = Updates zip file name (QAGUpdate.zip), used when unzippint and processing file. 
                    '3 = Updated version of QAG.exe file
                    '4 = What's new HTML file name (filename conatains details of new build 'what's new') 
                    '5 = "YES|NO" flag "YES" indicates ALL lookup tables should be refreshed
                    '6 & above = Versions of the QAGeneratorApp (QAG.exe) that can be upgraded/its compatible with.

                    Dim lstUnsupportedArguments As New List(Of String)

                    Try
                        ' A "#" anywhere in the first field marks that row as a header. Only one
                        ' header row is skipped.
                        If strCurrentRow(0).IndexOf("#") > -1 Then
                            'dump the header row
                            strCurrentRow = oTextFieldParser.ReadFields
                        End If
                        oReturnedVersionData.NewVersion = strCurrentRow(0)
                        oReturnedVersionData.UpdateApplication = strCurrentRow(2)
                        oReturnedVersionData.QAGeneratorApp = strCurrentRow(3)
                        oReturnedVersionData.UpdateDetailsHTMLFile = strCurrentRow(4)
                        If strCurrentRow(5).ToUpper = "YES" Then
                            oReturnedVersionData.ForceUpdateForAllReferenceTables = True
                        Else
                            oReturnedVersionData.ForceUpdateForAllReferenceTables = False
                        End If
                        ' Fields 6 and onward are the versions that can upgrade. There may be none
                        ' of them.
                        For intCount = 6 To strCurrentRow.GetLength(0) - 1
                            oReturnedVersionData.AddSupportedVersion(strCurrentRow(intCount))
                        Next
                        ' Required is set only for a supported version. For NotSupported it keeps
                        ' its default.
                        If oReturnedVersionData.VersionSupported Then ' its ok the requesting application is at an supported level, data ok to update from that context
                            oReturnedVersionData.VersionState = clsVersion.VersionStates.Available
                            If strCurrentRow(1).ToUpper = "REQUIRED" Then
                                oReturnedVersionData.Required = True
                            Else
                                oReturnedVersionData.Required = False
                            End If
                        Else
                            oReturnedVersionData.VersionState = clsVersion.VersionStates.NotSupported
                        End If
                        'get html file
                        Try
                            If frmMain.TestMode = False Then
                                oStream = oWebClient.OpenRead(clsCheckForUpdates.BaseURL & oReturnedVersionData.UpdateDetailsHTMLFile)
                            Else
                                oStream = oWebClient.OpenRead(clsCheckForUpdates.BaseURL & "test/" & oReturnedVersionData.UpdateDetailsHTMLFile)
                            End If

                            oStreamReader = New StreamReader(oStream)
                            strContent = oStreamReader.ReadToEnd
                            oStreamWriter = New StreamWriter(oReturnedVersionData.UpdateDetailsHTMLFile)

                            oStreamReader.Close()
                            oStreamWriter.Write(strContent)
                            oStreamWriter.Close()

                        Catch ex As Exception

                            ' Clearing the name tells callers that no details file was saved. The
                            ' version data is still returned.
                            oReturnedVersionData.UpdateDetailsHTMLFile = ""

                        End Try

                    Catch ex As Exception

                    End Try
                    oTextFieldParser.Close()

                Catch ex As Exception

                End Try

            Catch ex As Exception

            End Try

        End If
        Return oReturnedVersionData

    End Function

#End Region

End Class
