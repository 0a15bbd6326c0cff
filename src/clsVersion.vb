''' <summary>
''' Holds a three-part Major.Minor.Build version, filled from the first row of the database Version
''' table, from explicit numbers or from a dotted string, along with update settings such as the
''' update and QA generator application names and a list of supported version strings. Comparisons
''' never look at the parts directly: CompareVersion and both VersionSupported overloads reduce each
''' version to the weighted Version number, and VersionSupported(String) builds a temporary
''' clsVersion from each string to do so. Members log through frmMain.Log, so that log must be set
''' before any constructor or property runs; two constructors replace it with the log they are
''' given.
''' </summary>
Public Class clsVersion
    ''' <summary>
    ''' Once this holds any text, ToString returns an empty string instead of the dotted version.
    ''' </summary>
    Private _strNewVersion As String = ""
    Private _nMajor As Integer = 0
    Private _nMinor As Integer = 0
    Private _nBuild As Integer = 0
    Private _strUpdateApp As String = ""
    Private _strQAGApp As String = ""
    Private _strUpdateDetailsHTMLFile As String = ""
    Private _bForceUpdateOfAllReferenceTables As Boolean = False
    ''' <summary>
    ''' Filled by AddSupportedVersion and read by the parameterless VersionSupported; duplicates are
    ''' kept and nothing checks the entries when they are added.
    ''' </summary>
    Private _lstSupportedVersions As New List(Of String)
    ''' <summary>
    ''' Describes the argument of CompareVersion relative to this instance; Undefined (999) is
    ''' returned only when the comparison inside CompareVersion throws.
    ''' </summary>
    Public Enum VersionComparisons
        LessThan
        GreaterThan
        EqualTo
        Undefined = 999
    End Enum
    ''' <summary>
    ''' Only ErrorFailedToOpenDatabase is set inside this class, by the two database constructors;
    ''' NotDefined is the starting value and the other states are left for callers to assign through
    ''' VersionState.
    ''' </summary>
    Public Enum VersionStates
        Available = 1
        NotAvailable = 2
        NotSupported = 3
        NotDefined = 4
        ErrorFailedToOpenDatabase = 5
    End Enum

    Private _enVersionState As VersionStates = VersionStates.NotDefined

    Private _bRequired As Boolean = False

    ''' <summary>
    ''' Reads the version of the connected database from the first row only; an empty table leaves
    ''' all three parts at 0 and the state at NotDefined.
    ''' </summary>
    Public Sub New()
        frmMain.Log.LogDebug = "clsVersion.New(ByVal pstrAppName As String,ByVal poLog as clsLog)[BEGIN]"

        ' ===================================================================================
        ' Get database version
        ' ===================================================================================
        Dim oQuery As New clsQuery
        oQuery.Table = "Version"
        oQuery.SQLQuery = "Select Major, Minor, Build From Version"
        oQuery.Columns = {"Major",
                          "Minor",
                          "Build"}
        ' Execute runs before the Try here, so an exception it raises reaches the caller instead
        ' of setting ErrorFailedToOpenDatabase; a Nothing result fails inside the Try and does set
        ' that state.
        Dim oDT As DataTable = oQuery.Execute
        Try
            If oDT.Rows.Count <> 0 Then
                ' Each cell goes through ToString and is converted to Integer on assignment; a
                ' non-numeric or empty cell throws, which ends the block with the state set to
                ' ErrorFailedToOpenDatabase and any earlier parts already assigned.
                _nMajor = oDT.Rows(0).Item("Major").ToString
                _nMinor = oDT.Rows(0).Item("Minor").ToString
                _nBuild = oDT.Rows(0).Item("Build").ToString
                frmMain.Log.LogDebug = "clsVersion.New(ByVal pstrAppName As String,ByVal poLog as clsLog)->Major = [" & _nMajor.ToString & "], Minor [" & _nMinor.ToString & "], Build [" & _nBuild.ToString & "]"
            End If
        Catch ex As Exception
            frmMain.Log.LogError = "clsVersion.New(ByVal pstrAppName As String,ByVal poLog as clsLog) ex.Message [" & ex.Message & "]"
            _enVersionState = VersionStates.ErrorFailedToOpenDatabase
        End Try
        ' ===================================================================================
        frmMain.Log.LogDebug = "clsVersion.New(ByVal pstrAppName As String,ByVal poLog as clsLog)[END]"
    End Sub


    ''' <summary>
    ''' Same database read as the parameterless constructor, but it first installs poLog as
    ''' frmMain.Log and runs Execute inside the Try, so a failing query is logged and recorded as
    ''' ErrorFailedToOpenDatabase rather than thrown.
    ''' </summary>
    Public Sub New(ByVal poLog As clsLog)
        frmMain.Log = poLog
        frmMain.Log.LogDebug = "clsVersion.New(ByVal poLog as clsLog)[BEGIN]"

        ' ===================================================================================
        ' Get database version
        ' ===================================================================================
        Dim oQuery As New clsQuery
        oQuery.Table = "Version"
        oQuery.SQLQuery = "Select Major, Minor, Build From Version"
        oQuery.Columns = {"Major",
                          "Minor",
                          "Build"}
        Try
            Dim oDT As DataTable = oQuery.Execute
            If oDT.Rows.Count <> 0 Then
                _nMajor = oDT.Rows(0).Item("Major").ToString
                _nMinor = oDT.Rows(0).Item("Minor").ToString
                _nBuild = oDT.Rows(0).Item("Build").ToString
                frmMain.Log.LogDebug = "clsVersion.New()->Major = [" & _nMajor.ToString & "], Minor [" & _nMinor.ToString & "], Build [" & _nBuild.ToString & "]"
            End If
        Catch ex As Exception
            frmMain.Log.LogError = "clsVersion.New(ByVal poLog as clsLog) ex.Message [" & ex.Message & "]"
            _enVersionState = VersionStates.ErrorFailedToOpenDatabase
        End Try

        ' ===================================================================================
        frmMain.Log.LogDebug = "clsVersion.New(ByVal poLog as clsLog)[END]"
    End Sub
    ''' <summary>
    ''' Builds a version from numbers without touching the database; the state stays NotDefined.
    ''' </summary>
    Public Sub New(ByVal poLog As clsLog, ByVal pnMajor As Integer, ByVal pnMinor As Integer, ByVal pnBuild As Integer)
        frmMain.Log = poLog
        frmMain.Log.LogDebug = "clsVersion.New(ByVal poLog As clsLog,ByVal pnMajor As Integer,ByVal pnMinor As Integer,ByVal pnBuild As Integer)[BEGIN]"
        _nMajor = pnMajor
        _nMinor = pnMinor
        _nBuild = pnBuild
        frmMain.Log.LogDebug = "clsVersion.New(ByVal poLog As clsLog,ByVal pnMajor As Integer,ByVal pnMinor As Integer,ByVal pnBuild As Integer)[END]"
    End Sub
    ''' <summary>
    ''' Parses a dotted string; VersionSupported uses this to turn each supported-version entry into
    ''' a comparable object. The shared log is not replaced here.
    ''' </summary>
    Public Sub New(ByVal pstrVersion As String)
        frmMain.Log.LogDebug = "clsVersion.New(ByVal poLog As clsLog,ByVal pstrVersion As String)[BEGIN]"

        Call SetVersionFromString(pstrVersion)

        frmMain.Log.LogDebug = "clsVersion.New(ByVal poLog As clsLog,ByVal pstrVersion As String)[END]"
    End Sub
    ''' <summary>
    ''' Appends the string as given; whether it parses is only found out when VersionSupported
    ''' compares against it.
    ''' </summary>
    Public Sub AddSupportedVersion(ByVal pstrVersion As String)
        frmMain.Log.LogDebug = "clsVersion.AddSupportedVersion(ByVal pstrVersion As String)[BEGIN]"
        Try
            _lstSupportedVersions.Add(pstrVersion)
        Catch ex As Exception
            frmMain.Log.LogDebug = "clsVersion.AddSupportedVersion(ByVal pstrVersion As String) ex.Message [" & ex.Message & "]"
        End Try
        frmMain.Log.LogDebug = "clsVersion.AddSupportedVersion(ByVal pstrVersion As String)[END]"
    End Sub
    Public ReadOnly Property Build As Integer
        Get
            frmMain.Log.LogDebug = "clsVersion.Build.Get [" & _nBuild.ToString & "]"
            Return _nBuild
        End Get
    End Property
    ''' <summary>
    ''' The result measures the argument against this instance: with this at 2.3.4 (2003004) and
    ''' poVersion at 2.4.0 (2004000) the answer is GreaterThan. A Nothing argument throws in the
    ''' opening log lines, before the Try.
    ''' </summary>
    Public Function CompareVersion(ByVal poVersion As clsVersion) As VersionComparisons
        frmMain.Log.LogDebug = "clsVersion.CompareVersion(ByVal poVersion as clsVersion)[BEGIN]"
        frmMain.Log.LogDebug = "clsVersion.CompareVersion->poVersion.Major" & poVersion.Major.ToString
        frmMain.Log.LogDebug = "clsVersion.CompareVersion->poVersion.Minor" & poVersion.Minor.ToString
        frmMain.Log.LogDebug = "clsVersion.CompareVersion->poVersion.Build" & poVersion.Build.ToString
        frmMain.Log.LogDebug = "clsVersion.CompareVersion->poVersion.ToString()" & poVersion.ToString
        Dim enComparison As VersionComparisons = VersionComparisons.Undefined
        Try
            If poVersion.Version = Version Then
                frmMain.Log.LogDebug = "clsVersion.CompareVersion->poVersion = self [" & poVersion.ToString & "] = [" & ToString() & "]"
                enComparison = VersionComparisons.EqualTo
            ElseIf poVersion.Version > Version Then
                frmMain.Log.LogDebug = "clsVersion.CompareVersion->poVersion > self [" & poVersion.ToString & "] > [" & ToString() & "]"
                enComparison = VersionComparisons.GreaterThan
            ElseIf poVersion.Version < Version Then
                frmMain.Log.LogDebug = "clsVersion.CompareVersion->poVersion < self [" & poVersion.ToString & "] < [" & ToString() & "]"

                enComparison = VersionComparisons.LessThan
            End If
        Catch ex As Exception
            frmMain.Log.LogDebug = "clsVersion.CompareVersion(ByVal poVersion as clsVersion) ex.Message [" & ex.Message & "]"
        End Try
        frmMain.Log.LogDebug = "clsVersion.CompareVersion(ByVal poVersion as clsVersion)[END]"
        Return enComparison
    End Function
    ''' <summary>
    ''' Stored and logged only; nothing in this class reads the flag.
    ''' </summary>
    Public Property ForceUpdateForAllReferenceTables As Boolean
        Get
            frmMain.Log.LogDebug = "clsVersion.ForceUpdateForAllReferenceTables.Get [" & _bForceUpdateOfAllReferenceTables.ToString & "]"
            Return _bForceUpdateOfAllReferenceTables
        End Get
        Set(ByVal value As Boolean)
            _bForceUpdateOfAllReferenceTables = value
            frmMain.Log.LogDebug = "clsVersion.ForceUpdateForAllReferenceTables.Set [" & _bForceUpdateOfAllReferenceTables.ToString & "]"
        End Set
    End Property

    Public ReadOnly Property Major As Integer
        Get
            frmMain.Log.LogDebug = "clsVersion.Major.Get [" & _nMajor.ToString & "]"
            Return _nMajor
        End Get
    End Property
    Public ReadOnly Property Minor As Integer
        Get
            frmMain.Log.LogDebug = "clsVersion.Minor.Get [" & _nMinor.ToString & "]"
            Return _nMinor
        End Get
    End Property

    Public Property NewVersion As String
        Get
            frmMain.Log.LogDebug = "clsVersion.NewVersion.Get [" & _strNewVersion & "]"
            Return _strNewVersion
        End Get
        Set(ByVal value As String)
            _strNewVersion = value
            frmMain.Log.LogDebug = "clsVersion.NewVersion.Set [" & _strNewVersion & "]"
        End Set
    End Property

    Public Property QAGeneratorApp As String
        Get
            frmMain.Log.LogDebug = "clsVersion.QAGeneratorApp.Get [" & _strQAGApp & "]"
            Return _strQAGApp
        End Get
        Set(ByVal value As String)
            _strQAGApp = value
            frmMain.Log.LogDebug = "clsVersion.QAGeneratorApp.Set [" & _strQAGApp & "]"
        End Set
    End Property
    ''' <summary>
    ''' Replaces everything from the first dot onward with .exe, so QAGen.zip gives QAGen.exe and
    ''' a.b.zip gives a.exe; a name with no dot comes back unchanged, and a Nothing name makes
    ''' IndexOf throw, which is logged and returns Nothing.
    ''' </summary>
    Public ReadOnly Property QAGeneratorAppExe As String
        Get
            Dim strUpdateApp As String = QAGeneratorApp
            Dim nFound As Integer = -1
            Try
                nFound = strUpdateApp.IndexOf(".")
                If nFound <> -1 Then
                    strUpdateApp = strUpdateApp.Substring(0, nFound) & ".exe"
                End If
            Catch ex As Exception
                frmMain.Log.LogError = "clsVersion.UpdateApplication.QAGeneratorAppExe.Get ex.Message [" & ex.Message & "]"
            End Try
            frmMain.Log.LogDebug = "clsVersion.UpdateApplication.QAGeneratorAppExe.Get [" & strUpdateApp & "]"
            Return strUpdateApp
        End Get
    End Property
    ''' <summary>
    ''' Stored and logged only; nothing in this class reads it.
    ''' </summary>
    Public Property Required As Boolean
        Get
            frmMain.Log.LogDebug = "clsVersion.Required.Get [" & _bRequired.ToString & "]"
            Return _bRequired
        End Get
        Set(ByVal value As Boolean)
            _bRequired = value
            frmMain.Log.LogDebug = "clsVersion.Required.Set [" & _bRequired.ToString & "]"
        End Set
    End Property
    Public Sub SetVersionFromString(ByVal pstrVersion As String)
        frmMain.Log.LogDebug = "clsVersion.Required.SetVersionFromString(ByVal pstrVersion As String) [BEGIN]"
        Dim strMajor As String = ""
        Dim strMinor As String = ""
        Dim strBuild As String = ""

        Try
            frmMain.Log.LogDebug = "clsVersion.SetVersionFromString(ByVal pstrVersion As String) pstrVersion [" & pstrVersion & "]"
            Dim strArray() As String = pstrVersion.Split(".")
            strMajor = strArray(0)
            strMinor = strArray(1)
            strBuild = strArray(2)
            Try
                ' The String-to-Integer conversion happens on assignment, one part at a time; with
                ' 1.x.3 Major becomes 1 while Minor and Build keep their previous values.
                _nMajor = strMajor
                _nMinor = strMinor
                _nBuild = strBuild
            Catch ex As Exception
                frmMain.Log.LogError = "clsVersion.SetVersionFromString(ByVal pstrVersion As String) ex.Message [" & ex.Message & "]"
            End Try
        Catch ex As Exception
            frmMain.Log.LogError = "clsVersion.SetVersionFromString(ByVal pstrVersion As String) ex.Message [" & ex.Message & "]"
        End Try
        frmMain.Log.LogDebug = "clsVersion.SetVersionFromString(ByVal pstrVersion As String) [END]"
    End Sub
    ''' <summary>
    ''' Hands out the live list, so callers that add or remove entries change what the parameterless
    ''' VersionSupported checks.
    ''' </summary>
    Public ReadOnly Property SupportedVersions As List(Of String)
        Get
            frmMain.Log.LogDebug = "clsVersion.SupportedVersions [GET]"
            Return _lstSupportedVersions
        End Get
    End Property

    ''' <summary>
    ''' Gives Major.Minor.Build, for example 2.3.4, only while NewVersion is empty; once NewVersion
    ''' holds text the result is an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        frmMain.Log.LogDebug = "clsVersion.ToString() [BEGIN]"
        Dim strVersion As String = ""
        If _strNewVersion.Length = 0 Then
            Try
                strVersion = _nMajor.ToString & "." & _nMinor.ToString & "." & _nBuild.ToString
            Catch ex As Exception
                frmMain.Log.LogError = "clsVersion.ToString() ex.Message [" & ex.Message & "]"
            End Try
        End If
        frmMain.Log.LogDebug = "clsVersion.ToString() [END]"
        Return strVersion
    End Function
    Public Property UpdateApplication As String
        Get
            frmMain.Log.LogDebug = "clsVersion.UpdateApplication.Get [" & _strUpdateApp & "]"
            Return _strUpdateApp
        End Get
        Set(ByVal value As String)
            _strUpdateApp = value
            frmMain.Log.LogDebug = "clsVersion.UpdateApplication.Set [" & _strUpdateApp & "]"
        End Set
    End Property
    ''' <summary>
    ''' Same first-dot rule as QAGeneratorAppExe, applied to the stored update application name.
    ''' </summary>
    Public ReadOnly Property UpdateApplicationExecutable As String
        Get
            frmMain.Log.LogDebug = "clsVersion.UpdateApplication.UpdateApplicationExecutable.Get"
            Dim strUpdateApp As String = _strUpdateApp
            Dim nFound As Integer = -1
            Try
                nFound = strUpdateApp.IndexOf(".")
                If nFound <> -1 Then
                    strUpdateApp = strUpdateApp.Substring(0, nFound) & ".exe"
                End If
            Catch ex As Exception
                frmMain.Log.LogError = "clsVersion.UpdateApplication.UpdateApplicationExecutable.Get ex.Message [" & ex.Message & "]"
            End Try
            frmMain.Log.LogDebug = "clsVersion.UpdateApplication.UpdateApplicationExecutable.Get [" & strUpdateApp & "]"
            Return strUpdateApp
        End Get
    End Property
    Public Property UpdateDetailsHTMLFile As String
        Get
            frmMain.Log.LogDebug = "clsVersion.UpdateApplication.UpdateDetailsHTMLFile.Get [" & _strUpdateDetailsHTMLFile & "]"
            Return _strUpdateDetailsHTMLFile
        End Get
        Set(ByVal value As String)
            _strUpdateDetailsHTMLFile = value
            frmMain.Log.LogDebug = "clsVersion.UpdateApplication.UpdateDetailsHTMLFile.Set [" & _strUpdateDetailsHTMLFile & "]"
        End Set
    End Property

    ''' <summary>
    ''' Weights the parts as Major*1000000 + Minor*1000 + Build, so 2.3.4 gives 2003004 and versions
    ''' whose Minor and Build stay below 1000 keep their order. CompareVersion and VersionSupported
    ''' look only at this number.
    ''' </summary>
    Public ReadOnly Property Version As Double
        Get
            Dim dblVersion As Double = 0
            Try
                ' The weighted terms are multiplied and added as Integer and only the sum is
                ' widened to Double; any exception leaves the result at 0.
                dblVersion = (Major * 1000000) + (Minor * 1000) + Build
            Catch ex As Exception
                frmMain.Log.LogError = "clsVersion.UpdateApplication.Version.Get ex.Message [" & ex.Message & "]"
            End Try
            frmMain.Log.LogDebug = "clsVersion.UpdateApplication.Version.Get [" & dblVersion.ToString & "]"
            Return dblVersion
        End Get
    End Property
    ''' <summary>
    ''' Set by the database constructors only on failure; otherwise it holds whatever a caller last
    ''' assigned, starting from NotDefined.
    ''' </summary>
    Public Property VersionState As VersionStates
        Get
            frmMain.Log.LogDebug = "clsVersion.UpdateApplication.VersionState.Get [" & _enVersionState.ToString & "]"
            Return _enVersionState
        End Get
        Set(ByVal value As VersionStates)
            _enVersionState = value
            frmMain.Log.LogDebug = "clsVersion.UpdateApplication.VersionState.Set [" & _enVersionState.ToString & "]"
        End Set
    End Property

    ''' <summary>
    ''' True only on an exact match of the weighted number, so 2.3.4 accepts 2.3.4 and nothing else.
    ''' A malformed entry parses to 0.0.0 and so matches only while this instance is still 0.0.0, as
    ''' after reading an empty Version table.
    ''' </summary>
    Public Function VersionSupported(ByVal pstrVersion As String) As Boolean
        frmMain.Log.LogDebug = "clsVersion.UpdateApplication.VersionSupported(" & pstrVersion & ") [BEGIN]"
        Dim bReturn As Boolean = False
        Dim oVersion As New clsVersion(pstrVersion)
        Try
            If CompareVersion(oVersion) = VersionComparisons.EqualTo Then
                bReturn = True
            End If
        Catch ex As Exception
            frmMain.Log.LogError = "clsVersion.UpdateApplication.VersionSupported(" & pstrVersion & ") ex.Message [" & ex.Message & "]"
        End Try
        frmMain.Log.LogDebug = "clsVersion.UpdateApplication.VersionSupported(" & pstrVersion & ") Supported [" & bReturn.ToString & "]"
        frmMain.Log.LogDebug = "clsVersion.UpdateApplication.VersionSupported(" & pstrVersion & ") [END]"
        Return bReturn
    End Function
    ''' <summary>
    ''' Tries each entry in list order and stops at the first match; an empty list returns False.
    ''' </summary>
    Public Function VersionSupported() As Boolean
        frmMain.Log.LogDebug = "clsVersion.UpdateApplication.VersionSupported() [BEGIN]"
        Dim bReturn As Boolean = False
        Try
            For Each strVersion As String In _lstSupportedVersions
                If VersionSupported(strVersion) Then
                    bReturn = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            frmMain.Log.LogError = "clsVersion.UpdateApplication.VersionSupported() ex.Message [" & ex.Message & "]"
        End Try
        frmMain.Log.LogDebug = "clsVersion.UpdateApplication.VersionSupported() Supported [" & bReturn.ToString & "]"
        frmMain.Log.LogDebug = "clsVersion.UpdateApplication.VersionSupported() [END]"
        Return bReturn
    End Function
End Class
