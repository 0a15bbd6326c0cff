Imports System.IO
Imports QATransactionGenerator.clsFieldComponent

''' <summary>
''' The main window: the list of transactions (one ucTransaction row each), the saved sets, the
''' transaction file, the settings and the updates. Every class reaches the running window through
''' its default instance, frmMain.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Created in frmMain_Load, after the last run's log has been copied aside, and closed by
    ''' LogClose when the window closes.
    ''' </summary>
    Private _oLog As clsLog
    Private _oSystemSettings As clsSystemSettings
    Private _oVersion As clsVersion
    Private _bTestMode As Boolean = False
    Private _bPopulateUpdateList As Boolean = False
    ''' <summary>
    ''' Both log paths are fixed in frmMain_Load as files in the program folder, and nothing else in
    ''' this class changes them.
    ''' </summary>
    Private _strCurrentLogFile As String = ""
    Private _strPreviousLogFile As String = ""
    ''' <summary>
    ''' mnuViewTransactionLog_Click reads this only after frmViewTransactionLog returns OK. In this
    ''' class only the property setter writes it.
    ''' </summary>
    Private _strLogFileToView As String = ""
    ''' <summary>
    ''' The saved set the list was loaded from or last saved to; "" for a list never saved.
    ''' </summary>
    Private _strSavedTransactionKey As String = ""

#Region "Members used by the other classes"
    Public Property Log As clsLog
        Get
            Return _oLog
        End Get
        Set(value As clsLog)
            _oLog = value
        End Set
    End Property

    Public ReadOnly Property SystemSettings As clsSystemSettings
        Get
            Return _oSystemSettings
        End Get
    End Property

    ''' <summary>
    ''' The installed version; a check for updates replaces it with one that also carries the
    ''' update site's newest version.
    ''' </summary>
    Public Property oVersion As clsVersion
        Get
            Return _oVersion
        End Get
        Set(value As clsVersion)
            _oVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Set by the startup parameter TEST_MODE: update files then come from BaseURL &amp; "test/".
    ''' </summary>
    Public Property TestMode As Boolean
        Get
            Return _bTestMode
        End Get
        Set(value As Boolean)
            _bTestMode = value
        End Set
    End Property

    Public Property bPopulateUpdateList As Boolean
        Get
            Return _bPopulateUpdateList
        End Get
        Set(value As Boolean)
            _bPopulateUpdateList = value
        End Set
    End Property

    Public ReadOnly Property CurrentLogFile As String
        Get
            Return _strCurrentLogFile
        End Get
    End Property

    Public ReadOnly Property PreviousLogFile As String
        Get
            Return _strPreviousLogFile
        End Get
    End Property

    Public Property LogFileToView As String
        Get
            Return _strLogFileToView
        End Get
        Set(value As String)
            _strLogFileToView = value
        End Set
    End Property

    Public Sub Help()
        ' The version is built from its parts by _installedVersion, so the title stays right even
        ' after a check for updates has replaced oVersion.
        MsgBox("QA Transaction Generator, version " & _installedVersion() & vbCrLf & vbCrLf &
               "New Transaction: pick an assessment type, fill in its form and press OK to add the transaction to the list. " &
               "Each row can be edited, duplicated or deleted; its state button tells what is wrong with it." & vbCrLf &
               "Save Transactions: keep the list in the database under a description (a loaded list is saved back into its set)." & vbCrLf &
               "Saved Transactions / Load: bring an active saved set back into the list." & vbCrLf &
               "Manage Saved Transactions: rename, activate, deactivate or delete saved sets." & vbCrLf &
               "Create Transaction File: write the list to a pipe-delimited file, with a header line for each assessment type." & vbCrLf &
               "Settings: Tribal Mode lists tribal codes in place of counties; Use Last Assessment Date starts new entries on the last accepted assessment date." & vbCrLf &
               "Check For Updates: load the newest reference tables from the update site and tell of a new program version." & vbCrLf &
               "Known Issues: list the known issues of the program." & vbCrLf &
               "View Transaction Log: show this or the previous run's log.",
               MsgBoxStyle.Information, "Help - QA Transaction Generator")
    End Sub
#End Region

#Region "Start and end"
    ''' <summary>
    ''' The folder of the program is the current directory, since downloads and the update
    ''' details page are read relative to it. The last run's log is kept before the
    ''' new log replaces it, and the installed version is read before the settings are made,
    ''' because the update list they build reads it.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Environment.CurrentDirectory = Application.StartupPath
        _strCurrentLogFile = Path.Combine(Application.StartupPath, "QATransactionGenerator.log")
        _strPreviousLogFile = Path.Combine(Application.StartupPath, "QATransactionGenerator.previous.log")
        ' Overwrite is on, so each start replaces the older previous log and only one earlier run
        ' is kept.
        If File.Exists(_strCurrentLogFile) Then File.Copy(_strCurrentLogFile, _strPreviousLogFile, True)
        Log = New clsLog(_strCurrentLogFile)

        ' Arguments are compared upper-cased but the URL is cut from the original text. For
        ' "Base_Url=Xy", ToUpper starts with "BASE_URL=", and Substring(9) yields "Xy" with its
        ' case kept.
        For Each strArgument As String In My.Application.CommandLineArgs
            If strArgument.ToUpper = "DISPLAY_ERRORS" Then Log.DisplayErrorsAsMessageBox = True
            If strArgument.ToUpper = "TEST_MODE" Then TestMode = True
            If strArgument.ToUpper.StartsWith("BASE_URL=") Then clsCheckForUpdates.BaseURL = strArgument.Substring("BASE_URL=".Length)
        Next

        oVersion = New clsVersion(Log)
        _oSystemSettings = New clsSystemSettings
        Me.Text = "QA Transaction Generator - Version " & _installedVersion()
        ' The menu checks are seeded from the stored settings; the click handlers below keep the
        ' two in step afterwards.
        mnuTribalMode.Checked = SystemSettings.TribalMode
        mnuUseLastAssessmentDate.Checked = SystemSettings.UseLastAssessmentDate
        _loadSavedTransactionList()
    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Log.LogClose()
    End Sub

    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuHelp_Click(sender As Object, e As EventArgs) Handles mnuHelp.Click
        Help()
    End Sub

    ''' <summary>
    ''' Read from the parts, since clsVersion.ToString is empty once a check has set NewVersion.
    ''' </summary>
    Private Function _installedVersion() As String
        Return oVersion.Major.ToString & "." & oVersion.Minor.ToString & "." & oVersion.Build.ToString
    End Function
#End Region

#Region "The transaction list"
    Private ReadOnly Property _rows As List(Of ucTransaction)
        Get
            ' Rebuilt on every read as a new list in panel order, so callers can remove controls
            ' from the panel while looping over it, as LoadTransactions does.
            Return pnlTransactions.Controls.OfType(Of ucTransaction).ToList()
        End Get
    End Property

    Private Sub mnuNewTransaction_Click(sender As Object, e As EventArgs) Handles mnuNewTransaction.Click, btnNewTransaction.Click
        Dim oForm As frmTransactionBase = Nothing

        Using oPicker As New frmNewTransaction
            If oPicker.ShowDialog(oForm) <> DialogResult.OK Then Return
        End Using
        ' The accepted entry is added with pbValidateForm False. Copied and loaded entries pass
        ' True, since they never went through the dialog's OK.
        oForm.DialogMode = FieldActions.Add
        If oForm.ShowDialog() = DialogResult.OK Then
            _addTransactionRow(oForm, False)
            _storeLastAssessmentDate(oForm.Transaction)
        End If
    End Sub

    Private Function _addTransactionRow(ByVal poForm As frmTransactionBase, ByVal pbValidateForm As Boolean) As ucTransaction
        ' The row receives three callbacks and reports through them; frmMain keeps no list of its
        ' own. The panel's control order is the list order that saving and file writing follow.
        Dim oRow As New ucTransaction(poForm, pbValidateForm)

        oRow.TransactionChangedSub = AddressOf _transactionChanged
        oRow.TransactionDeleteSub = AddressOf _transactionDelete
        oRow.TransactionSaveAsSub = AddressOf _transactionSaveAs
        pnlTransactions.Controls.Add(oRow)
        Return oRow
    End Function

    ''' <summary>
    ''' An edited entry was accepted; its row shows the new text and state itself.
    ''' </summary>
    Private Sub _transactionChanged(sender As Object, e As EventArgs)
        _storeLastAssessmentDate(CType(sender, frmTransactionBase).Transaction)
    End Sub

    Private Sub _transactionDelete(sender As Object, e As EventArgs)
        ' The row is matched by reference to its form. It leaves the panel before it is disposed,
        ' and the transaction's elements are cleared before its form is disposed.
        Dim oForm As frmTransactionBase = CType(sender, frmTransactionBase)
        Dim oRow As ucTransaction = _rows.Find(Function(r) r.TransactionForm Is oForm)

        pnlTransactions.Controls.Remove(oRow)
        oForm.Transaction.Clear()
        oRow.Dispose()
        oForm.Dispose()
    End Sub

    ''' <summary>
    ''' Duplicate sends the form, Save As New in the edit dialog sends the form's SaveAsTransaction.
    ''' Either way the copy goes into a new entry form of the same kind.
    ''' </summary>
    Private Sub _transactionSaveAs(sender As Object, e As EventArgs)
        Dim oSource As clsATransaction
        Dim oForm As frmTransactionBase

        ' Duplicate sends the form itself, while Save As New sends a bare clsATransaction; both
        ' end as the source transaction.
        If TypeOf sender Is frmTransactionBase Then
            oSource = CType(sender, frmTransactionBase).Transaction
        Else
            oSource = CType(sender, clsATransaction)
        End If
        oForm = _newTransactionForm(oSource.AssessmentType)
        ' ToDictionary throws on a repeated FieldDefinition, so the source must hold each field at
        ' most once. The new form gets only fields of its own layout; see _setTransactionValues.
        _setTransactionValues(oForm.Transaction, oSource.TransactionElements.ToDictionary(Function(el) el.FieldDefinition, Function(el) el.Value))
        _addTransactionRow(oForm, True)
    End Sub

    ''' <summary>
    ''' The entry form whose cnstAssessmentType is pstrAssessmentType.
    ''' </summary>
    Private Function _newTransactionForm(ByVal pstrAssessmentType As String) As frmTransactionBase
        ' Scans every type of the assembly for a subclass of frmTransactionBase whose Shared or
        ' Const field cnstAssessmentType equals the argument. GetValue(Nothing) works because the
        ' field is static. The first match found is created, and no match throws.
        For Each oType As Type In GetType(frmTransactionBase).Assembly.GetTypes()
            If oType.IsSubclassOf(GetType(frmTransactionBase)) Then
                Dim oField As Reflection.FieldInfo = oType.GetField("cnstAssessmentType")
                If oField IsNot Nothing AndAlso CStr(oField.GetValue(Nothing)) = pstrAssessmentType Then
                    Return CType(Activator.CreateInstance(oType), frmTransactionBase)
                End If
            End If
        Next
        Throw New ArgumentException("No entry form for the assessment type [" & pstrAssessmentType & "]")
    End Function

    ''' <summary>
    ''' Fills the transaction with one element per layout entry, from pdicValues.
    ''' </summary>
    Private Sub _setTransactionValues(ByVal poTransaction As clsATransaction, ByVal pdicValues As Dictionary(Of FieldDefinitions, String))
        ' The old elements are dropped, so the result holds exactly the layout's fields in layout
        ' order. Values whose field is not in the layout are ignored.
        poTransaction.TransactionElements.Clear()
        For Each enField As FieldDefinitions In poTransaction.TransactionLayout
            Dim strValue As String = ""
            ' On a miss TryGetValue sets strValue to Nothing, and appending "" turns that into an
            ' empty string. A layout field absent from the dictionary therefore gets "".
            pdicValues.TryGetValue(enField, strValue)
            poTransaction.Add(enField, strValue & "", "")
        Next
    End Sub

    ''' <summary>
    ''' New entries start on the last accepted assessment date while Use Last Assessment Date is on.
    ''' </summary>
    Private Sub _storeLastAssessmentDate(ByVal poTransaction As clsATransaction)
        Dim oElement As clsATransactionElement = poTransaction.FindField(FieldDefinitions.AssessmentDate)
        Dim dtAssessmentDate As Date

        ' Only an exact eight-digit year, month and day value in the invariant culture is stored.
        ' A missing element or any other text leaves the stored date unchanged. This runs whether
        ' or not Use Last Assessment Date is on.
        If oElement IsNot Nothing AndAlso Date.TryParseExact(oElement.Value, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtAssessmentDate) Then
            SystemSettings.LastAssessmentDate = dtAssessmentDate
        End If
    End Sub
#End Region

#Region "Saved sets"
    ''' <summary>
    ''' The active saved sets, offered for loading.
    ''' </summary>
    Private Sub _loadSavedTransactionList()
        Dim oQuery As New clsQuery
        Dim lstSaved As New List(Of clsSavedTransactions)

        oQuery.Table = "SavedTransactions"
        ' Inactive sets are left out, so a set deactivated in Manage Saved Transactions can no
        ' longer be loaded.
        oQuery.SQLQuery = "Select SavedTransactionKey, Description From SavedTransactions Where Active = 'Y' Order By Description"
        oQuery.Columns = {"SavedTransactionKey", "Description"}
        oQuery.Execute(lstSaved)
        ' The items are replaced outright, so whatever was selected in the combo box is lost on
        ' every refresh.
        cmbSavedTransactions.Items.Clear()
        cmbSavedTransactions.Items.AddRange(lstSaved.ToArray())
    End Sub

    Private Sub mnuSaveTransactions_Click(sender As Object, e As EventArgs) Handles mnuSaveTransactions.Click, btnSaveTransactions.Click
        Dim strDescription As String = ""

        ' Only a list without a set asks for a description. InputBox returns "" when cancelled, so
        ' cancelling saves nothing.
        If _strSavedTransactionKey.Length = 0 Then
            strDescription = InputBox("Description of the transactions to save:", "Save Transactions")
            If strDescription.Length = 0 Then Return
        End If
        If SaveTransactions(strDescription) Then
            MsgBox(_rows.Count.ToString & " transaction(s) saved", MsgBoxStyle.Information, "FYI - Transactions Saved")
        Else
            MsgBox("The transactions could not all be saved", MsgBoxStyle.Exclamation, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Saves every row of the list into its set: a new set with pstrDescription for a list that has
    ''' none, else the set it came from.
    ''' </summary>
    Public Function SaveTransactions(ByVal pstrDescription As String) As Boolean
        Dim bResult As Boolean = True

        If _strSavedTransactionKey.Length = 0 Then
            Dim oQuery As New clsQuery
            Dim oTable As New clsAReferenceTable("SavedTransactions", "", False)
            Dim dt As New DataTable
            Dim strKey As String = Guid.NewGuid.ToString

            ' Columns added here become the DataTable's columns in the same order, which Rows.Add
            ' below fills by position: key, description, "Y".
            oTable.AddColumn("SavedTransactionKey", 255)
            oTable.AddColumn("Description", 255)
            oTable.AddColumn("Active", 1)
            For Each oColumn As clsAReferenceTableLayout In oTable.Columns
                dt.Columns.Add(oColumn.ColumnName, oColumn.ColumnDataTypeAsSystemType)
            Next
            dt.Rows.Add(strKey, pstrDescription, "Y")
            ' If the set row is not inserted, the method returns before any transaction is saved
            ' and the list stays without a key, so the next save asks again.
            If oQuery.Insert(oTable, dt) = 0 Then Return False
            _strSavedTransactionKey = strKey
        End If

        For Each oRow As ucTransaction In _rows
            ' Save is called first and And does not short-circuit, so every row is saved even
            ' after one fails. The result is False if any save failed.
            bResult = oRow.Transaction.Save(_strSavedTransactionKey) And bResult
        Next
        ' Reloaded so a newly created set appears in the combo box at once.
        _loadSavedTransactionList()
        Return bResult
    End Function

    Private Sub btnLoadTransactions_Click(sender As Object, e As EventArgs) Handles btnLoadTransactions.Click
        Dim oSaved As clsSavedTransactions = TryCast(cmbSavedTransactions.SelectedItem, clsSavedTransactions)

        If oSaved Is Nothing Then
            MsgBox("Please pick one of the saved transactions first", MsgBoxStyle.Information, "FYI - Nothing to load")
        Else
            LoadTransactions(oSaved.Key)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the list with the transactions of a saved set, each in a new entry form of its kind,
    ''' validated like a new one. Saving the list afterwards saves back into that set.
    ''' </summary>
    Public Sub LoadTransactions(ByVal pstrSavedTransactionKey As String)
        Dim oQuery As New clsQuery
        Dim dt As New DataTable
        Dim lstKeys As New List(Of String)

        ' The left join yields one row per element, and one row with a null field for a
        ' transaction that has none, so such transactions still load. Ordering by rowid keeps the
        ' order the transactions and elements were stored in.
        Using oCommand As New SQLiteCommand("Select T.TransactionKey, T.AssessmentType, E.TransactionField, E.TransactionValue " &
                                            "From Transactions T Left Join TransactionElements E On E.TransactionKey = T.TransactionKey " &
                                            "Where T.SavedTransactionKey = @SavedTransactionKey Order By T.rowid, E.rowid", oQuery.DBConnection)
            oCommand.Parameters.AddWithValue("@SavedTransactionKey", pstrSavedTransactionKey)
            Using oAdapter As New SQLiteDataAdapter(oCommand)
                ' The adapter opens and closes the connection itself, unlike the ExecuteScalar
                ' call in mnuManageSavedTransactions_Click.
                oAdapter.Fill(dt)
            End Using
        End Using

        ' The current rows are removed and disposed without saving, so unsaved changes in the list
        ' are lost.
        For Each oRow As ucTransaction In _rows
            pnlTransactions.Controls.Remove(oRow)
            oRow.Dispose()
        Next
        _strSavedTransactionKey = pstrSavedTransactionKey

        ' Collects the distinct transaction keys in first-seen order, so the rows come back in
        ' stored order.
        For Each dr As DataRow In dt.Rows
            If Not lstKeys.Contains(dr("TransactionKey")) Then lstKeys.Add(dr("TransactionKey"))
        Next
        For Each strKey As String In lstKeys
            Dim drElements() As DataRow = dt.Rows.Cast(Of DataRow).Where(Function(dr) dr("TransactionKey") = strKey).ToArray()
            Dim dicValues As New Dictionary(Of FieldDefinitions, String)
            ' All rows of one key share its assessment type, so the first row chooses the entry
            ' form.
            Dim oForm As frmTransactionBase = _newTransactionForm(drElements(0)("AssessmentType"))

            For Each dr As DataRow In drElements
                ' The null field of an element-less transaction is skipped. A field stored twice
                ' keeps its later value, because the indexer overwrites.
                If Not IsDBNull(dr("TransactionField")) Then
                    dicValues(ConvertStringToFieldDefinition(dr("TransactionField"))) = dr("TransactionValue")
                End If
            Next
            ' The transaction keeps its stored key; _setTransactionValues replaces only the
            ' elements, not the key.
            oForm.Transaction.Key = strKey
            _setTransactionValues(oForm.Transaction, dicValues)
            _addTransactionRow(oForm, True)
        Next
    End Sub

    Private Sub mnuManageSavedTransactions_Click(sender As Object, e As EventArgs) Handles mnuManageSavedTransactions.Click
        frmManageSavedTransactions.ShowDialog()
        ' A list whose set was deleted there is saved as a new set.
        If _strSavedTransactionKey.Length > 0 Then
            Dim oQuery As New clsQuery
            ' Checks whether the list's set still exists after the dialog, since it may have been
            ' deleted there.
            Using oCommand As New SQLiteCommand("Select Count(*) From SavedTransactions Where SavedTransactionKey = @SavedTransactionKey", oQuery.DBConnection)
                oCommand.Parameters.AddWithValue("@SavedTransactionKey", _strSavedTransactionKey)
                ' ExecuteScalar needs an open connection, so it is opened here and closed again
                ' right after.
                oQuery.DBConnection.Open()
                ' A zero count clears the key, so the next save asks for a description and creates
                ' a new set.
                If CLng(oCommand.ExecuteScalar()) = 0 Then _strSavedTransactionKey = ""
                oQuery.DBConnection.Close()
            End Using
        End If
        _loadSavedTransactionList()
    End Sub
#End Region

#Region "Transaction file"
    Private Sub mnuCreateTransactionFile_Click(sender As Object, e As EventArgs) Handles mnuCreateTransactionFile.Click
        Using dlgSave As New SaveFileDialog
            dlgSave.Title = "Create Transaction File"
            dlgSave.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
            If dlgSave.ShowDialog() = DialogResult.OK Then
                ' The count is the number of rows in the list, header lines not included.
                Dim nCount As Integer = WriteTransactionFile(dlgSave.FileName)
                MsgBox(nCount.ToString & " transaction(s) were written to [" & dlgSave.FileName & "]", MsgBoxStyle.Information, "FYI - Transaction File Created")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' One line per row in list order, with a header line before the first row of each assessment
    ''' type. A transaction whose form maps it to the old format is written, header included, in
    ''' that format. Returns the number of transactions written.
    ''' </summary>
    Public Function WriteTransactionFile(ByVal pstrFileName As String) As Integer
        Dim lstLines As New List(Of String)
        Dim lstAssessmentTypes As New List(Of String)
        Dim lstRows As List(Of ucTransaction) = _rows

        For Each oRow As ucTransaction In lstRows
            Dim oTransaction As clsATransaction = oRow.Transaction
            Dim bOldFormat As Boolean = oTransaction.MapToOldFormatDefined

            ' A header is written only at the first row of each assessment type. Rows of types A,
            ' B, A give: header A, A1, header B, B1, A2, so the second A row follows B's rows with
            ' no header of its own.
            If Not lstAssessmentTypes.Contains(oTransaction.AssessmentType) Then
                lstAssessmentTypes.Add(oTransaction.AssessmentType)
                If bOldFormat Then
                    ' The old-format header is "#|" followed by each map entry's TransactionType,
                    ' joined by "|".
                    lstLines.Add("#|" & String.Join("|", oTransaction.TransactionMapLayout.Select(Function(m) m.TransactionType.ToString)))
                Else
                    lstLines.Add(oTransaction.TransactionHeader("#", "|"))
                End If
            End If
            If bOldFormat Then
                lstLines.Add(_asOldFormat(oRow.TransactionForm, oTransaction))
            Else
                lstLines.Add(oTransaction.asDelimitedTransaction("|"))
            End If
        Next
        ' WriteAllLines replaces any existing file of that name.
        File.WriteAllLines(pstrFileName, lstLines)
        Return lstRows.Count
    End Function

    ''' <summary>
    ''' Map takes the mapped field's value, or the replacement value with ReplaceValue; Skip leaves
    ''' the field empty; ManuallyMap passes the value through the form's ManuallyMapField.
    ''' </summary>
    Private Function _asOldFormat(ByVal poForm As frmTransactionBase, ByVal poTransaction As clsATransaction) As String
        Dim lstValues As New List(Of String)

        For Each oMap As clsATransactionMap In poTransaction.TransactionMapLayout
            ' The value comes from the mapped field, or "" when the transaction lacks that field.
            Dim oElement As clsATransactionElement = poTransaction.FindField(oMap.MappedTransactionType)
            Dim strValue As String = ""

            If oElement IsNot Nothing Then strValue = oElement.Value
            Select Case oMap.MapAction
                Case clsATransactionMap.MapActions.Map
                    If oMap.ReplacementAction = clsATransactionMap.MapActions.ReplaceValue Then strValue = oMap.ReplacementValue
                Case clsATransactionMap.MapActions.ManuallyMap
                    strValue = poForm.ManuallyMapField(oMap.MappedTransactionType, strValue)
                ' Any other action, Skip included, writes an empty field.
                Case Else
                    strValue = ""
            End Select
            lstValues.Add(strValue)
        Next
        ' A trailing "|" closes the line; three map entries with values a, b and c give "a|b|c|".
        Return String.Join("|", lstValues) & "|"
    End Function
#End Region

#Region "Settings"
    Private Sub mnuTribalMode_Click(sender As Object, e As EventArgs) Handles mnuTribalMode.Click
        ' The check mark is then read back from the settings, so the menu shows the value the
        ' settings actually kept.
        SystemSettings.TribalMode = mnuTribalMode.Checked
        mnuTribalMode.Checked = SystemSettings.TribalMode
    End Sub

    Private Sub mnuUseLastAssessmentDate_Click(sender As Object, e As EventArgs) Handles mnuUseLastAssessmentDate.Click
        ' As with Tribal Mode, the check mark is set back from the stored setting.
        SystemSettings.UseLastAssessmentDate = mnuUseLastAssessmentDate.Checked
        mnuUseLastAssessmentDate.Checked = SystemSettings.UseLastAssessmentDate
    End Sub
#End Region

#Region "Tools"
    ''' <summary>
    ''' Reads the update site's index, downloads the reference files, loads the newer ones, then
    ''' tells of a newer program version.
    ''' </summary>
    Private Sub mnuCheckForUpdates_Click(sender As Object, e As EventArgs) Handles mnuCheckForUpdates.Click
        Dim oUpdates As clsCheckForUpdates = SystemSettings.oUpdates
        Dim lstUpdated As List(Of clsAReferenceTable)

        Me.Cursor = Cursors.WaitCursor
        pbUpdates.Visible = True
        ' The index download must come first. Its file qat_update.txt, looked for in the program
        ' folder set in frmMain_Load, decides whether the site counts as reached.
        oUpdates.CheckForUpdates(pbUpdates)
        Dim bSiteReached As Boolean = File.Exists("qat_update.txt")
        ' Downloading and loading run even when the index was not found; the message below only
        ' reports that.
        oUpdates.DownloadAndCheckForUpdates(pbUpdates)
        ' UpdateFiles returns the tables it loaded, which are listed as updated.
        lstUpdated = oUpdates.UpdateFiles()
        pbUpdates.Visible = False
        Me.Cursor = Cursors.Default

        If Not bSiteReached Then
            MsgBox("The update site [" & clsCheckForUpdates.BaseURL & "] could not be reached", MsgBoxStyle.Exclamation, "Check For Updates")
            Return
        End If
        ' A table still marked UpdateAvailable was not loaded.
        Dim lstNotLoaded As List(Of clsAReferenceTable) = oUpdates.UpdateList.Where(Function(t) t.UpdateAvailable).ToList()
        Dim lstParts As New List(Of String)
        If lstUpdated.Count > 0 Then lstParts.Add("These reference tables were updated:" & vbCrLf & String.Join(vbCrLf, lstUpdated.Select(Function(t) t.DisplayName)))
        If lstNotLoaded.Count > 0 Then lstParts.Add("These reference tables could not be loaded (see the log):" & vbCrLf & String.Join(vbCrLf, lstNotLoaded.Select(Function(t) t.DisplayName)))
        If lstParts.Count = 0 Then lstParts.Add("All reference tables are current")
        ' The message is an exclamation when any table failed to load, and plain information
        ' otherwise.
        MsgBox(String.Join(vbCrLf & vbCrLf, lstParts), If(lstNotLoaded.Count > 0, MsgBoxStyle.Exclamation, MsgBoxStyle.Information), "Check For Updates")

        ' A new version is reported only when the check returned one, marked it Available, and
        ' CompareVersion against it returns GreaterThan.
        If oVersion.NewVersion.Length > 0 AndAlso oVersion.VersionState = clsVersion.VersionStates.Available AndAlso
           oVersion.CompareVersion(New clsVersion(oVersion.NewVersion)) = clsVersion.VersionComparisons.GreaterThan Then
            MsgBox("Version " & oVersion.NewVersion & " of the program is available; installed is version " & _installedVersion() & "." & vbCrLf &
                   "This update is " & If(oVersion.Required, "REQUIRED", "optional") & ".", MsgBoxStyle.Information, "New Version Available")
            ' The details dialog opens only when the check named a details page.
            If oVersion.UpdateDetailsHTMLFile.Length > 0 Then frmUpdateDetails.ShowDialog()
        End If
    End Sub

    Private Sub mnuKnownIssues_Click(sender As Object, e As EventArgs) Handles mnuKnownIssues.Click
        frmIssues.ShowDialog()
    End Sub

    ''' <summary>
    ''' The current log is still open for writing, so it is read shared.
    ''' </summary>
    Private Sub mnuViewTransactionLog_Click(sender As Object, e As EventArgs) Handles mnuViewTransactionLog.Click
        If frmViewTransactionLog.ShowDialog() <> DialogResult.OK Then Return
        If Not File.Exists(LogFileToView) Then
            MsgBox("There is no log [" & LogFileToView & "]", MsgBoxStyle.Information, "FYI - No Log")
            Return
        End If

        ' The stream, reader, window and text box are all disposed when the log window closes.
        Using oStream As New FileStream(LogFileToView, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), oReader As New StreamReader(oStream),
              frmLog As New Form, txbLog As New TextBox
            txbLog.Multiline = True
            txbLog.ReadOnly = True
            txbLog.ScrollBars = ScrollBars.Both
            txbLog.WordWrap = False
            txbLog.Dock = DockStyle.Fill
            ' The whole log is read into the text box before the window opens, so lines written
            ' later do not appear.
            txbLog.Text = oReader.ReadToEnd()
            frmLog.Text = LogFileToView
            frmLog.Size = New Size(900, 600)
            frmLog.StartPosition = FormStartPosition.CenterParent
            frmLog.Controls.Add(txbLog)
            frmLog.ShowDialog()
        End Using
    End Sub
#End Region

End Class
