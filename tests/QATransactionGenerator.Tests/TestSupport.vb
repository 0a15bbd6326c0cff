Imports System.Data.SQLite
Imports System.Reflection
Imports System.Threading
Imports QATransactionGenerator.clsFieldComponent

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's windows on one UI thread for all tests, starts the main window on a new
''' database for each test, and answers the dialogs the program opens.
''' </summary>
Public Module TestSupport
    Private _oInvoker As Control
    Private _oMain As frmMain

    Public ReadOnly Property ProgramFolder As String
        Get
            Return Application.StartupPath
        End Get
    End Property

    Private Function Invoker() As Control
        If _oInvoker Is Nothing Then
            Dim oStarted As New ManualResetEvent(False)
            Dim oThread As New Thread(Sub()
                                          _oInvoker = New Control()
                                          _oInvoker.CreateControl()
                                          oStarted.Set()
                                          Application.Run()
                                      End Sub)
            oThread.SetApartmentState(ApartmentState.STA)
            oThread.IsBackground = True
            oThread.Start()
            oStarted.WaitOne()
        End If
        Return _oInvoker
    End Function

    ''' <summary>
    ''' Runs pAction on the UI thread and waits for it. Each modal dialog it opens is handed in turn
    ''' to the next of pDialogs, which must answer it; an answer may open the next dialog itself.
    ''' </summary>
    Public Sub OnUi(ByVal pAction As Action, ByVal ParamArray pDialogs() As Action(Of Form))
        Dim oRunning As IAsyncResult = Invoker().BeginInvoke(pAction)
        Dim lstAnswers As New List(Of IAsyncResult)
        Dim oLast As Form = Nothing

        For Each pDialog As Action(Of Form) In pDialogs
            Dim oDialog As Form = _waitForDialog(oRunning, oLast)
            lstAnswers.Add(Invoker().BeginInvoke(pDialog, oDialog))
            oLast = oDialog
        Next
        Invoker().EndInvoke(oRunning)
        For Each oAnswer As IAsyncResult In lstAnswers
            Invoker().EndInvoke(oAnswer)
        Next
    End Sub

    Public Function OnUi(Of T)(ByVal pFunction As Func(Of T)) As T
        Return CType(Invoker().Invoke(pFunction), T)
    End Function

    Private Function _waitForDialog(ByVal poRunning As IAsyncResult, ByVal poLast As Form) As Form
        Dim bLastClosed As Boolean = poLast Is Nothing
        Dim dtLimit As Date = Now.AddSeconds(60)

        Do
            Dim oTop As Form = OnUi(Function() Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Modal))
            If poLast IsNot Nothing AndAlso Not OnUi(Function() poLast.Visible) Then bLastClosed = True
            If oTop IsNot Nothing AndAlso (oTop IsNot poLast OrElse bLastClosed) Then Return oTop
            If poRunning.IsCompleted Then
                Invoker().EndInvoke(poRunning)
                Throw New Xunit.Sdk.XunitException("The program opened no further dialog")
            End If
            If Now > dtLimit Then Throw New TimeoutException("No dialog opened")
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>
    ''' Closes the running main window, makes a new database from the program's schema (or a copy of
    ''' pstrTemplate) and pastrSql, and starts the main window on it as the program does.
    ''' </summary>
    Public Function StartProgram(ByVal ParamArray pastrSql() As String) As frmMain
        Return _startProgram(Nothing, pastrSql)
    End Function

    Private Function _startProgram(ByVal pstrTemplate As String, ByVal pastrSql() As String) As frmMain
        Dim strDatabase As String = Path.Combine(ProgramFolder, "QATransactionGenerator.db")

        OnUi(Sub()
                 If _oMain IsNot Nothing Then
                     _oMain.Close()
                     QATransactionGenerator.My.MyProject.Forms.frmMain = Nothing
                 End If
             End Sub)
        If pstrTemplate Is Nothing Then
            File.Delete(strDatabase)
            ExecuteSql(File.ReadAllText(Path.Combine(ProgramFolder, "QATransactionGenerator.sql")))
        ElseIf pstrTemplate <> strDatabase Then
            File.Copy(pstrTemplate, strDatabase, True)
        End If
        For Each strSql As String In pastrSql
            ExecuteSql(strSql)
        Next
        OnUi(Sub()
                 _oMain = QATransactionGenerator.My.MyProject.Forms.frmMain
                 _oMain.Show()
             End Sub)
        Return _oMain
    End Function

    ''' <summary>
    ''' Closes the main window and starts it again on the same database, as a user restarting the
    ''' program does.
    ''' </summary>
    Public Function RestartProgram() As frmMain
        Return _startProgram(Path.Combine(ProgramFolder, "QATransactionGenerator.db"), {})
    End Function

    ''' <summary>
    ''' Valid input for a 1-Point QC entry at the stand-in site's first site.
    ''' </summary>
    Public ReadOnly OnePointQC() As String = {"ActionIndicator=I", "PerformingAgency=0901", "StateCodeTribalIndicator=03", "CountyCodeTribalCode=001", "SiteNumber=0001", "AssessmentDate=20261201", "ParameterCode=42101", "POC=1", "MonitorMethodCode=054", "ReportedUnit=007", "MonitorConcentration=1.5", "AssessmentConcentration=1.48"}

    ''' <summary>
    ''' Adds an entry through New Transaction: the picker's button, then the entry form with
    ''' pastrValues, accepted with OK.
    ''' </summary>
    Public Function AddEntry(ByVal poMain As frmMain, ByVal pstrButton As String, ByVal ParamArray pastrValues() As String) As ucTransaction
        OnUi(Sub() poMain.btnNewTransaction.PerformClick(), Pick(pstrButton), Enter("OK", pastrValues))
        Return Rows(poMain).Last()
    End Function

    Public Function Delimited(ByVal poRow As ucTransaction) As String
        Return OnUi(Function() poRow.Transaction.asDelimitedTransaction("|"))
    End Function

    Public Sub ExecuteSql(ByVal pstrSql As String)
        Using oConnection As New SQLiteConnection("Data Source=" & Path.Combine(ProgramFolder, "QATransactionGenerator.db") & ";Version=3;")
            oConnection.Open()
            Using oCommand As New SQLiteCommand(pstrSql, oConnection)
                oCommand.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function QueryValue(ByVal pstrSql As String) As Object
        Using oConnection As New SQLiteConnection("Data Source=" & Path.Combine(ProgramFolder, "QATransactionGenerator.db") & ";Version=3;")
            oConnection.Open()
            Using oCommand As New SQLiteCommand(pstrSql, oConnection)
                Return oCommand.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Function Rows(ByVal poMain As frmMain) As List(Of ucTransaction)
        Return OnUi(Function() poMain.pnlTransactions.Controls.OfType(Of ucTransaction).ToList())
    End Function

#Region "Update site"
    Private _strReferenceDatabase As String = Nothing

    ''' <summary>
    ''' Serves a copy of stubs/update-site, which pfnChange may alter first, on 127.0.0.1 and points
    ''' the program at it. The server is stopped when the tests end.
    ''' </summary>
    Public Sub ServeUpdateSite(Optional ByVal pfnChange As Action(Of String) = Nothing)
        Dim strSite As String = Path.Combine(Path.GetTempPath(), "qat-site-" & Guid.NewGuid.ToString("N"))
        Dim strSource As String = Path.GetFullPath(Path.Combine(ProgramFolder, "..", "..", "..", "..", "..", "stubs", "update-site"))
        Dim oListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)

        For Each strFile As String In Directory.GetFiles(strSource, "*", SearchOption.AllDirectories)
            Dim strTarget As String = strSite & strFile.Substring(strSource.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(strTarget))
            File.Copy(strFile, strTarget)
        Next
        If pfnChange IsNot Nothing Then pfnChange(strSite)

        oListener.Start()
        Dim nPort As Integer = CType(oListener.LocalEndpoint, Net.IPEndPoint).Port
        oListener.Stop()
        Dim oServer As Process = Process.Start(New ProcessStartInfo("python3", "-m http.server --bind 127.0.0.1 " & nPort & " --directory " & strSite) With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub()
                                                              If Not oServer.HasExited Then oServer.Kill()
                                                              Directory.Delete(strSite, True)
                                                          End Sub
        clsCheckForUpdates.BaseURL = "http://127.0.0.1:" & nPort & "/"
        For i As Integer = 1 To 100
            Try
                Using oClient As New Net.WebClient
                    oClient.DownloadString(clsCheckForUpdates.BaseURL & "qat_update.txt")
                End Using
                Exit For
            Catch ex As Net.WebException
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Runs Check For Updates from the main window and returns the texts of the pnBoxes message
    ''' boxes it shows, closing the update details page after them when pbDetails.
    ''' </summary>
    Public Function CheckForUpdates(ByVal poMain As frmMain, ByVal pnBoxes As Integer, ByVal pbDetails As Boolean) As List(Of String)
        Dim lstTexts As New List(Of String)
        Dim lstDialogs As New List(Of Action(Of Form))

        For i As Integer = 1 To pnBoxes
            lstDialogs.Add(Answer(lstTexts))
        Next
        If pbDetails Then lstDialogs.Add(Sub(f) ClickButton(f, "Close"))
        OnUi(Sub() poMain.mnuCheckForUpdates.PerformClick(), lstDialogs.ToArray())
        Return lstTexts
    End Function

    ''' <summary>
    ''' Starts the main window on a database that Check For Updates filled from the stand-in site,
    ''' plus pastrSql. The first call runs the check; later calls start from a copy of its result.
    ''' </summary>
    Public Function StartProgramWithReferenceData(ByVal ParamArray pastrSql() As String) As frmMain
        If _strReferenceDatabase Is Nothing Then
            ServeUpdateSite()
            CheckForUpdates(StartProgram(), 2, True)
            _strReferenceDatabase = Path.Combine(ProgramFolder, "Reference.db")
            File.Copy(Path.Combine(ProgramFolder, "QATransactionGenerator.db"), _strReferenceDatabase, True)
        End If
        Return _startProgram(_strReferenceDatabase, pastrSql)
    End Function
#End Region

#Region "Answering dialogs"
    Public Function Find(Of T As Control)(ByVal poParent As Control, ByVal pfnMatch As Func(Of T, Boolean)) As T
        For Each oChild As Control In poParent.Controls
            Dim oMatch As T = TryCast(oChild, T)
            If oMatch IsNot Nothing AndAlso pfnMatch(oMatch) Then Return oMatch
            oMatch = Find(oChild, pfnMatch)
            If oMatch IsNot Nothing Then Return oMatch
        Next
        Return Nothing
    End Function

    Public Sub ClickButton(ByVal poForm As Form, ByVal pstrText As String)
        Dim oButton As Button = Find(Of Button)(poForm, Function(b) b.Text.Replace("&", "") = pstrText)
        Assert.True(oButton IsNot Nothing, "No button [" & pstrText & "] on " & poForm.Text)
        oButton.PerformClick()
    End Sub

    ''' <summary>
    ''' The text of a message box (Mono's message box form keeps it in a field).
    ''' </summary>
    Public Function MessageText(ByVal poForm As Form) As String
        Dim oField As FieldInfo = poForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return CStr(oField.GetValue(poForm))
    End Function

    ''' <summary>
    ''' Answers a message box with pstrButton after adding its text to plstTexts.
    ''' </summary>
    Public Function Answer(ByVal plstTexts As List(Of String), Optional ByVal pstrButton As String = "OK") As Action(Of Form)
        Return Sub(f)
                   plstTexts.Add(MessageText(f))
                   ClickButton(f, pstrButton)
               End Sub
    End Function

    Public Function Answer(Optional ByVal pstrButton As String = "OK") As Action(Of Form)
        Return Answer(New List(Of String), pstrButton)
    End Function
#End Region

#Region "Entry forms"
    Public Function Fields(ByVal poForm As frmTransactionBase) As List(Of clsFieldComponent)
        ' Reading Transaction runs the form's set-up, which registers its fields.
        poForm.Transaction.ToString()
        Return CType(GetType(frmTransactionBase).GetField("_lstFields", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(poForm), List(Of clsFieldComponent))
    End Function

    ''' <summary>
    ''' Enters each "FieldName=value" into the form's field as a choice or typing of the user would.
    ''' </summary>
    Public Sub Fill(ByVal poForm As frmTransactionBase, ByVal ParamArray pastrValues() As String)
        For Each strValue As String In pastrValues
            Dim astrParts() As String = strValue.Split({"="c}, 2)
            Dim enField As FieldDefinitions = CType([Enum].Parse(GetType(FieldDefinitions), astrParts(0)), FieldDefinitions)
            Fields(poForm).First(Function(f) f.FieldDefinition = enField).SetValue(astrParts(1))
        Next
    End Sub

    ''' <summary>
    ''' A dialog answer that fills an entry form and presses pstrButton.
    ''' </summary>
    Public Function Enter(ByVal pstrButton As String, ByVal ParamArray pastrValues() As String) As Action(Of Form)
        Return Sub(f)
                   Fill(CType(f, frmTransactionBase), pastrValues)
                   ClickButton(f, pstrButton)
               End Sub
    End Function

    ''' <summary>
    ''' The answer to New Transaction's picker: the button of the assessment type.
    ''' </summary>
    Public Function Pick(ByVal pstrButtonName As String) As Action(Of Form)
        Return Sub(f) Find(Of Button)(f, Function(b) b.Name = pstrButtonName).PerformClick()
    End Function
#End Region
End Module
