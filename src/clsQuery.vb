' Runs SQL against one SQLite database file kept in the application's startup folder, through a
' single connection object that is created on first use and shared by every method. Callers set
' Table, SQLQuery and Columns before calling the select overloads of Execute, which read those
' properties instead of taking arguments; they then fill a DataTable, DataSet, string list,
' saved-transaction list, list box or combo box. Delete, Insert and Update run non-query text
' directly, or build an adapter from a table description object (its statements and column
' layouts). Most methods close the connection if it is open, open it, run, and close it again.
' Errors are mostly caught, logged through frmMain.Log, sometimes shown in a message box, and
' turned into 0, False or Nothing rather than rethrown.
Imports System.Data.SQLite

''' <summary>
''' Holds query state between calls, so one instance can be configured once and reused, and Clear
''' resets it between uses.
''' </summary>
Public Class clsQuery
    ''' <summary>
    ''' SQL text read by every select overload of Execute; Execute(String) overwrites it.
    ''' </summary>
    Private _strSQLQuery As String
    ''' <summary>
    ''' Name given to the table the adapter fills; the same property is then used to look that table
    ''' up in the DataSet, so the fill and the lookup always agree.
    ''' </summary>
    Private _strTable As String
    ''' <summary>
    ''' Appended after a space to the update statement in the table-driven Update; it starts empty
    ''' and keeps its value across calls until set again or cleared.
    ''' </summary>
    Private _strWhereClause As String = ""
    ''' <summary>
    ''' The Execute overloads use only this array's length, which decides how many leading columns
    ''' of each row are read by position; the entries themselves are never read there.
    ''' </summary>
    Private _arColumns() As String
    ''' <summary>
    ''' Shared by every method; stays Nothing until DBConnection is first read.
    ''' </summary>
    Private _dbConn As SQLiteConnection = Nothing

    ''' <summary>
    ''' Get rebuilds and logs the connection string on each call but creates the connection only
    ''' while the field is Nothing, so later reads return the same object. Set replaces the shared
    ''' connection for all later calls, and setting Nothing makes the next Get create a fresh
    ''' default one.
    ''' </summary>
    Public Property DBConnection() As SQLiteConnection
        Get
            ' The file name is fixed and resolved against the startup folder; Version=3 selects
            ' the SQLite 3 format.
            Dim strCon As String = "Data Source=" & Application.StartupPath & "/" & "QATransactionGenerator.db; Version=3;"
            frmMain.Log.LogInfo = "clsQuery.DBConnection.Get [" & strCon & "]"
            If _dbConn Is Nothing Then 'Create connection object and store it
                _dbConn = New System.Data.SQLite.SQLiteConnection(strCon)
                _dbConn.ConnectionString = strCon
            End If

            Return _dbConn
        End Get
        Set(ByVal value As SQLiteConnection)
            frmMain.Log.LogInfo = "clsQuery.DBConnection.Set"
            _dbConn = value
        End Set
    End Property

    ''' <summary>
    ''' Both accessors log the full SQL text, so every query read or assigned appears in the log.
    ''' </summary>
    Public Property SQLQuery() As String
        Get
            frmMain.Log.LogInfo = "clsQuery.SQLQuery returning [" & _strSQLQuery & "]"
            Return _strSQLQuery
        End Get
        Set(ByVal Value As String)
            frmMain.Log.LogInfo = "clsQuery.SQLQuery setting SQLQuery [" & Value & "]"
            _strSQLQuery = Value
        End Set
    End Property

    ''' <summary>
    ''' Used both as the DataTable name for fills and as the key for finding that table in the
    ''' filled DataSet.
    ''' </summary>
    Public Property Table() As String
        Get
            frmMain.Log.LogInfo = "clsQuery.Table returning [" & _strTable & "]"
            Return _strTable
        End Get
        Set(ByVal Value As String)
            _strTable = Value
            frmMain.Log.LogInfo = "clsQuery.Table setting [" & _strTable & "]"
        End Set
    End Property

    ''' <summary>
    ''' The value is stored in a String() field, so it must be a one-dimensional String array. It
    ''' must also be set before any Execute overload that reads Columns.GetLength(0); otherwise that
    ''' call fails inside its Try and is only logged.
    ''' </summary>
    Public Property Columns() As Array
        Get
            Return _arColumns
        End Get
        Set(ByVal Value As Array)
            _arColumns = Value
            frmMain.Log.LogInfo = "clsQuery.Columns Set"
        End Set
    End Property

    ''' <summary>
    ''' Empties the query, table and where clause but keeps the Columns array and its length,
    ''' blanking each entry, so Execute still reads the same number of columns afterwards. The
    ''' connection is left as it is, and any exception is swallowed.
    ''' </summary>
    Public Sub Clear()
        _strSQLQuery = ""
        _strTable = ""
        _strWhereClause = ""
        Try
            If Not IsNothing(_arColumns) Then
                If _arColumns.Length > 0 Then
                    For iCount As Integer = 0 To _arColumns.Length - 1
                        _arColumns(iCount) = ""
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the single parameter in a one-item list and defers to the list overload, so the
    ''' transaction, logging and error handling are the same and that overload's count is returned.
    ''' </summary>
    Public Function Delete(ByVal pstrDeleteQuery As String, ByVal paParameter As clsQueryParameters) As Integer
        frmMain.Log.LogInfo = "clsQuery.Delete(ByVal pstrDeleteQuery As String, ByVal paParameter As clsQueryParameters) [BEGIN]"
        Dim iRecordsDeleted As Integer = 0
        Dim lstParameters As New List(Of clsQueryParameters)
        lstParameters.Add(paParameter)
        iRecordsDeleted = Me.Delete(pstrDeleteQuery, lstParameters)
        frmMain.Log.LogInfo = "clsQuery.Delete(ByVal pstrDeleteQuery As String, ByVal paParameter As clsQueryParameters)->Records Deleted [" & iRecordsDeleted.ToString & "]"
        frmMain.Log.LogInfo = "clsQuery.Delete(ByVal pstrDeleteQuery As String, ByVal paParameter As clsQueryParameters) [END]"
        Return iRecordsDeleted
    End Function


    ''' <summary>
    ''' Runs the table object's DeleteStatement with no parameters. poTable must not be Nothing,
    ''' because TableName is read before the Try. An error while reading the statement is logged and
    ''' shown, and 0 is returned; the inner Delete catches its own execution errors.
    ''' </summary>
    Public Function Delete(ByVal poTable As clsAReferenceTable) As Integer
        Dim strSQLDelete As String = ""
        Dim iRecordsDeleted As Integer = 0
        frmMain.Log.LogInfo = "clsQuery.Delete(ByVal poTable As clsAReferenceTable) [BEGIN]"
        frmMain.Log.LogInfo = "clsQuery.Delete(ByVal poTable As clsAReferenceTable) Table [" & poTable.TableName & "]"
        Try
            strSQLDelete = poTable.DeleteStatement
            iRecordsDeleted = Me.Delete(strSQLDelete)
            frmMain.Log.LogInfo = "clsQuery.Delete(ByVal poTable As clsAReferenceTable)->Records Deleted [" & iRecordsDeleted.ToString & "]"
        Catch ex As Exception
            frmMain.Log.LogError = "clsQuery.Delete(ByVal poTable As clsAReferenceTable).Exeption ex.Message [" & ex.Message & "]"
            MsgBox(ex.Message, vbCritical, "Error")
        End Try
        frmMain.Log.LogInfo = "clsQuery.Delete(ByVal poTable As clsAReferenceTable) [END]"
        Return iRecordsDeleted
    End Function

    ''' <summary>
    ''' Runs the given text as a non-query inside a transaction and returns the row count from
    ''' ExecuteNonQuery. The text is passed straight through, so any statement will run. Failures
    ''' are logged, shown in a message box, and return 0.
    ''' </summary>
    Public Function Delete(ByVal pstrDeleteQuery As String, Optional ByVal plstParameters As List(Of clsQueryParameters) = Nothing) As Integer
        Dim iRecordsDeleted As Integer = 0
        ' Reading DBConnection here creates the shared connection if this is its first use.
        Dim dbCmd As New SQLiteCommand(Me.DBConnection)
        frmMain.Log.LogInfo = "clsQuery.Delete(ByVal pstrDeleteQuery As String, Optional ByVal plstParameters As List(Of clsQueryParameters) = Nothing) [BEGIN]"
        frmMain.Log.LogInfo = "clsQuery.Delete(ByVal pstrDeleteQuery As String, Optional ByVal plstParameters As List(Of clsQueryParameters) = Nothing)->DeleteQuery [" & pstrDeleteQuery & "]"
        Try
            With dbCmd
                .Parameters.Clear()
                .CommandText = pstrDeleteQuery
                frmMain.Log.LogInfo = "clsQuery.Delete(ByVal pstrDeleteQuery As String, Optional ByVal plstParameters As List(Of clsQueryParameters) = Nothing)->DeleteStatement [" & .CommandText & "]"
                .CommandType = CommandType.Text
                Try
                    ' A Nothing list means no parameters. Any failure while adding parameters is
                    ' ignored, and the command runs with whatever parameters were added before it.
                    If Not IsNothing(plstParameters) Then
                        For Each oQueryParameter As clsQueryParameters In plstParameters
                            ' The "@" is added here, so a parameter named "Id" binds to @Id in the
                            ' SQL text; ParameterName must not already start with "@".
                            .Parameters.AddWithValue("@" + oQueryParameter.ParameterName, oQueryParameter.GetParameterValue)
                        Next
                    End If
                Catch ex As Exception
                    'Not sure we can throw any errors here.
                End Try
                .Connection = Me.DBConnection
            End With

            ' Opens only when the connection is not already open. The select methods instead close
            ' and reopen.
            If Me.DBConnection.State <> ConnectionState.Open Then
                Me.DBConnection.Open()
            End If

            Dim tran As SQLiteTransaction
            ' BeginTransaction needs an open connection, so it comes after the Open above. If
            ' ExecuteNonQuery throws, Commit is skipped and the transaction is never committed.
            tran = DBConnection.BeginTransaction
            iRecordsDeleted = dbCmd.ExecuteNonQuery
            frmMain.Log.LogInfo = "clsQuery.Delete(ByVal pstrDeleteQuery As String, Optional ByVal plstParameters As List(Of clsQueryParameters) = Nothing)->RecordsDeleted [" & iRecordsDeleted.ToString & "]"
            tran.Commit()
            ' Closed on success here; the Finally closes it on the error path, so the connection
            ' is closed either way.
            Me.DBConnection.Close()
        Catch ex As Exception
            frmMain.Log.LogError = "clsQuery.Delete(ByVal pstrDeleteQuery As String, Optional ByVal plstParameters As List(Of clsQueryParameters) = Nothing)->Exeption ex.Message [" & ex.Message & "]"
            MsgBox(ex.Message, vbCritical, "Error")
        Finally
            If Me.DBConnection.State = ConnectionState.Open Then
                Me.DBConnection.Close()
            End If
        End Try
        frmMain.Log.LogInfo = "clsQuery.Delete(ByVal pstrDeleteQuery As String, Optional ByVal plstParameters As List(Of clsQueryParameters) = Nothing) [END]"
        Return iRecordsDeleted
    End Function

    ''' <summary>
    ''' A Nothing list passed ByRef is replaced by a new list that the caller sees. The list is
    ''' cleared only after the fill succeeds, so on a query error the caller keeps its previous
    ''' contents and gets False. Each row becomes one item. The first column read while Key is still
    ''' empty sets Key, and every later column overwrites Description. With three Columns and a row
    ''' ("T1", "Buy", "x"), Key is "T1" and Description is "x".
    ''' </summary>
    Public Function Execute(ByRef plist As List(Of clsSavedTransactions)) As Boolean
        Dim bStatus As Boolean = True
        frmMain.Log.LogInfo = "clsQuery.Execute(ByRef plist As List(Of clsSavedTransactions) [BEGIN]"
        Try
            If IsNothing(plist) Then
                plist = New List(Of clsSavedTransactions)
            End If

            If Not plist Is Nothing Then
                ' Closing first guarantees that the Open below never meets an already-open
                ' connection.
                If Me.DBConnection.State = ConnectionState.Open Then
                    Me.DBConnection.Close()
                End If

                Dim ds As New DataSet
                Dim dt As DataTable
                Me.DBConnection.Open()
                Dim dbCmd As New SQLiteCommand(Me.DBConnection)

                dt = New DataTable(Me.Table)
                Using da As New SQLiteDataAdapter(Me.SQLQuery, Me.DBConnection)
                    Using dbCmdBuilder As New SQLiteCommandBuilder(da)
                        da.Fill(dt)
                        da.Update(dt)
                    End Using
                End Using
                Me.DBConnection.Close()

                plist.Clear()
                For Each dr As DataRow In dt.Rows
                    Dim strValue As String = ""
                    Dim oSavedTransaction As New clsSavedTransactions
                    ' Columns are read by position. If Columns is longer than the query's column
                    ' list, dr(iColumnCount) throws, and the whole call returns False.
                    For iColumnCount As Integer = 0 To Me.Columns.GetLength(0) - 1
                        ' Len of Nothing is 0, so a fresh object always takes its Key from the
                        ' first column; if that value is empty, the next column becomes the Key.
                        If Len(oSavedTransaction.Key) = 0 Then
                            oSavedTransaction.Key = dr(iColumnCount)
                        Else
                            oSavedTransaction.Description = dr(iColumnCount)
                        End If
                    Next
                    plist.Add(oSavedTransaction)
                Next
            End If
        Catch ex As Exception
            bStatus = False
            frmMain.Log.LogError = "clsQuery.Execute(ByRef plist As List(Of clsSavedTransactions) ex.Message [" & ex.Message & "]"
            MsgBox("clsQuery.Execute(ByRef plist As List(Of clsSavedTransactions) ex.Message [" & ex.Message & "]. Please contact the JALRITO Help Desk with this error", MsgBoxStyle.Information, "ERROR - Could not load data")
        End Try
        frmMain.Log.LogInfo = "clsQuery.Execute(ByRef plist As List(Of clsSavedTransactions) [END]"
        Return bStatus
    End Function

    ''' <summary>
    ''' Produces one string per row. Both branches assign the current column, so each string is the
    ''' last of the first Columns-count columns: with two Columns and a row ("A", "Alpha"), the list
    ''' gets "Alpha". A Nothing list is replaced ByRef, and the list is cleared only after a
    ''' successful fill.
    ''' </summary>
    Public Function Execute(ByRef plist As List(Of String)) As Boolean
        Dim bStatus As Boolean = True
        frmMain.Log.LogInfo = "clsQuery.Execute(ByRef plist As List(Of String) [BEGIN]"
        Try
            If IsNothing(plist) Then
                plist = New List(Of String)
            End If

            If Not plist Is Nothing Then
                If Me.DBConnection.State = ConnectionState.Open Then
                    Me.DBConnection.Close()
                End If

                Dim ds As New DataSet
                Dim dt As DataTable
                Me.DBConnection.Open()
                Dim dbCmd As New SQLiteCommand(Me.DBConnection)

                dt = New DataTable(Me.Table)
                Using da As New SQLiteDataAdapter(Me.SQLQuery, Me.DBConnection)
                    Using dbCmdBuilder As New SQLiteCommandBuilder(da)
                        da.Fill(dt)
                        da.Update(dt)
                    End Using
                End Using
                Me.DBConnection.Close()

                ' Reached only if the fill succeeded, so the caller's old items survive a failed
                ' query.
                plist.Clear()
                For Each dr As DataRow In dt.Rows
                    Dim strValue As String = ""
                    Dim strDescription As String = ""
                    For iColumnCount As Integer = 0 To Me.Columns.GetLength(0) - 1
                        If strDescription.Length = 0 Then
                            strDescription = dr(iColumnCount)
                        Else
                            strDescription = dr(iColumnCount)
                        End If
                    Next
                    plist.Add(strDescription)
                Next
            End If
        Catch ex As Exception
            bStatus = False
            frmMain.Log.LogError = "clsQuery.Execute(ByRef plist As List(Of String) ex.Message [" & ex.Message & "]"
            MsgBox("clsQuery.Execute(ByRef plist As List(Of String) ex.Message [" & ex.Message & "]. Please contact the JALRITO Help Desk with this error", MsgBoxStyle.Information, "ERROR - Could not load data")
        End Try
        frmMain.Log.LogInfo = "clsQuery.Execute(ByRef plist As List(Of String) [END]"
        Return bStatus
    End Function

    ''' <summary>
    ''' Fills a DataSet from SQLQuery, clears the list box and adds one clsListValueText per row,
    ''' built from the first one to four columns plus a display text. The result is False on every
    ''' path, and errors are only logged, with no message box.
    ''' </summary>
    Public Function Execute(ByRef poListBox As ListBox) As Boolean
        Dim bExecute As Boolean = False
        Dim ds As DataSet
        Dim dt As DataTable
        Dim dr As DataRow
        Dim dbCmd As SQLiteCommand
        Dim da As SQLiteDataAdapter
        Dim aRecord() As String
        Dim strValue As String
        frmMain.Log.LogInfo = "clsQuery.Execute(ByRef poListBox As ListBox) [BEGIN]"
        Try
            If Me.DBConnection.State = ConnectionState.Open Then
                Me.DBConnection.Close()
            End If
            ds = New DataSet
            Me.DBConnection.Open()
            dbCmd = New SQLiteCommand(Me.DBConnection)
            da = New SQLiteDataAdapter(Me.SQLQuery, Me.DBConnection)
            ' The table is named from Table, so the lookup in ds.Tables(Me.Table) below finds it.
            da.Fill(ds, Table)
            Me.DBConnection.Close()

            dt = ds.Tables(Me.Table)
            'Add empty item to combo box
            ReDim aRecord(2)
            ' Items are always cleared here; the combo box overload can keep them.
            poListBox.Items.Clear()
            poListBox.Text = ""
            For Each dr In dt.Rows
                strValue = ""
                For iColumnCount As Integer = 0 To Me.Columns.GetLength(0) - 1
                    ' The first non-empty value leads and later columns follow in parentheses:
                    ' three Columns and a row ("7", "Red", "X") give "7 (Red) (X)", while ("",
                    ' "Red") gives just "Red". A NULL in a read column cannot convert to String,
                    ' which ends the loop and leaves only the rows added so far.
                    If Len(strValue) = 0 Then
                        strValue = dr(iColumnCount)
                    Else
                        strValue = strValue & " (" & dr(iColumnCount) & ")"
                    End If
                Next
                ' The Columns count picks the constructor, passing that many leading values plus
                ' the text. A count of 0 or more than 4 adds no item for the row.
                If Me.Columns.GetLength(0) = 1 Then
                    poListBox.Items.Add(New clsListValueText(dr(0), strValue))
                Else
                    If Me.Columns.GetLength(0) = 2 Then
                        poListBox.Items.Add(New clsListValueText(dr(0), dr(1), strValue))
                    Else
                        If Me.Columns.GetLength(0) = 3 Then
                            poListBox.Items.Add(New clsListValueText(dr(0), dr(1), dr(2), strValue))
                        Else
                            If Me.Columns.GetLength(0) = 4 Then
                                poListBox.Items.Add(New clsListValueText(dr(0), dr(1), dr(2), dr(3), strValue))
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            frmMain.Log.LogError = "clsQuery.Execute(ByRef poListBox As ListBox) ex.Message [" & ex.Message & "]"
        End Try
        frmMain.Log.LogInfo = "clsQuery.Execute(ByRef poListBox As ListBox) [END]"
        Return bExecute
    End Function
    ''' <summary>
    ''' Loads the user control's inner combo box through the ComboBox overload, with the same
    ''' clearing rule.
    ''' </summary>
    Public Function Execute(ByRef poDropDownWithSearch As ucDropDownWithSearch, Optional ByVal pbClearList As Boolean = True) As Boolean
        Return Me.Execute(poDropDownWithSearch.AsComboBox, pbClearList)
    End Function
    ''' <summary>
    ''' Works like the list box overload. Setting pbClearList to False appends rows after the
    ''' existing items, so several queries can feed one box. The result is False on every path, and
    ''' errors are only logged.
    ''' </summary>
    Public Function Execute(ByRef poComboBox As ComboBox, Optional ByVal pbClearList As Boolean = True) As Boolean
        Dim bExecute As Boolean = False
        Dim dsResult As DataSet
        Dim dtResult As DataTable
        Dim drResult As DataRow
        Dim dbCmd As SQLiteCommand
        Dim dataAdapter As SQLiteDataAdapter
        Dim aRecord() As String
        Dim strRecordValue As String
        frmMain.Log.LogInfo = "clsQuery.Execute(ByRef poComboBox As ComboBox, Optional ByVal pbClearList As Boolean = True) as Boolean [BEGIN]"
        Try
            If Me.DBConnection.State = ConnectionState.Open Then
                Me.DBConnection.Close()
            End If
            dsResult = New DataSet
            Me.DBConnection.Open()
            dbCmd = New SQLiteCommand(Me.DBConnection)
            dataAdapter = New SQLiteDataAdapter(Me.SQLQuery, Me.DBConnection)
            dataAdapter.Fill(dsResult, Me.Table)
            Me.DBConnection.Close()

            dtResult = dsResult.Tables(Me.Table)
            'Add empty item to combo box
            ReDim aRecord(2)
            If pbClearList Then
                poComboBox.Items.Clear()
            End If

            ' The displayed text is reset even when the existing items are kept.
            poComboBox.Text = ""
            For Each drResult In dtResult.Rows
                strRecordValue = ""
                For iColumnCount As Integer = 0 To Me.Columns.GetLength(0) - 1
                    If Len(strRecordValue) = 0 Then
                        strRecordValue = drResult(iColumnCount)
                    Else
                        strRecordValue = strRecordValue & " (" & drResult(iColumnCount) & ")"
                    End If
                Next
                ' The same 1 to 4 column rule as the list box overload; any other count adds no
                ' item for the row.
                If Me.Columns.GetLength(0) = 1 Then
                    poComboBox.Items.Add(New clsListValueText(drResult(0), strRecordValue))
                Else
                    If Me.Columns.GetLength(0) = 2 Then
                        poComboBox.Items.Add(New clsListValueText(drResult(0), drResult(1), strRecordValue))
                    Else
                        If Me.Columns.GetLength(0) = 3 Then
                            poComboBox.Items.Add(New clsListValueText(drResult(0), drResult(1), drResult(2), strRecordValue))
                        Else
                            If Me.Columns.GetLength(0) = 4 Then
                                poComboBox.Items.Add(New clsListValueText(drResult(0), drResult(1), drResult(2), drResult(3), strRecordValue))
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            frmMain.Log.LogError = "clsQuery.Execute(ByRef poComboBox As ComboBox, Optional ByVal pbClearList As Boolean = True) ex.Message [" & ex.Message & "]"
        End Try
        frmMain.Log.LogInfo = "clsQuery.Execute(ByRef poComboBox As ComboBox, Optional ByVal pbClearList As Boolean = True) [END]"
        Return bExecute
    End Function
    ''' <summary>
    ''' Overwrites Table with "tempTable" and SQLQuery with the given text; both stay set for later
    ''' calls on this instance. It returns Execute()'s result, which is Nothing for zero rows or a
    ''' failed fill.
    ''' </summary>
    Public Function Execute(ByVal pstrSQLSelect As String) As DataTable
        frmMain.Log.LogInfo = "clsQuery.Execute(ByVal pstrSQLSelect As String) As DataTable [BEGIN]"
        ' This empty table is returned only if Execute() throws before it can return.
        Dim dt As New DataTable("tempTable")
        Try
            Me.Table = "tempTable"
            Me.SQLQuery = pstrSQLSelect
            dt = Me.Execute
        Catch ex As Exception
            frmMain.Log.LogError = "clsQuery.Execute(ByVal pstrSQLSelect As String) As DataTable [" & ex.Message & "]"
        End Try
        frmMain.Log.LogInfo = "clsQuery.Execute(ByVal pstrSQLSelect As String) As DataTable [END]"
        Return dt
    End Function

    ''' <summary>
    ''' Returns the filled table, or Nothing when the query returns no rows or the fill fails.
    ''' Callers must test for Nothing rather than read Rows.Count. Fill errors are logged and shown
    ''' in a message box.
    ''' </summary>
    Public Function Execute() As DataTable
        frmMain.Log.LogInfo = "clsQuery.Execute() as DataTable [BEGIN]"

        Dim dsResult As New DataSet

        ' The command and adapter are built before the Try, so an exception while building them
        ' reaches the caller.
        Dim cmd As New SQLiteCommand(Me.SQLQuery, Me.DBConnection)
        Dim adapter As New SQLiteDataAdapter(cmd)

        Try
            If Me.DBConnection.State = ConnectionState.Open Then
                Me.DBConnection.Close()
            End If
            Me.DBConnection.Open()
            adapter.Fill(dsResult, Me.Table)
            Me.DBConnection.Close()
        Catch ex As Exception
            frmMain.Log.LogError = "clsQuery.Execute() as DataTable ex.Message[" & ex.Message & "]"
            MsgBox("ERROR: clsQuery.Execute() as DataTable ex.Message[" & ex.Message & "]. Please contact the JALRITO Help Desk with this error", MsgBoxStyle.Information, "ERROR - Please contact Help Desk")
        End Try

        ' Tables(name) returns Nothing when the fill failed and created no table of that name,
        ' which keeps the Nothing check below valid.
        Dim dtResult As DataTable = dsResult.Tables(Me.Table)
        If Not dtResult Is Nothing Then
            ' Zero rows and a failed fill both come back as Nothing.
            If dtResult.Rows.Count = 0 Then
                dtResult = Nothing
            End If
        End If
        frmMain.Log.LogInfo = "clsQuery.Execute() as DataTable [END]"
        Return dtResult
    End Function

    ''' <summary>
    ''' Always fills a new DataSet and returns it. Errors are only logged, and an empty DataSet with
    ''' no tables is returned.
    ''' </summary>
    Public Function Execute(ByRef poDS As DataSet) As DataSet
        frmMain.Log.LogInfo = "clsQuery.Execute() as DataTable [BEGIN]"

        Dim dsResult As New DataSet

        Dim cmd As New SQLiteCommand(Me.SQLQuery, Me.DBConnection)
        Dim adapter As New SQLiteDataAdapter(cmd)

        Try
            If Me.DBConnection.State = ConnectionState.Open Then
                Me.DBConnection.Close()
            End If
            Me.DBConnection.Open()
            adapter.Fill(dsResult, Me.Table)
            Me.DBConnection.Close()
        Catch ex As Exception
            frmMain.Log.LogError = "clsQuery.Execute() as DataTable ex.Message[" & ex.Message & "]"
        End Try

        ' A non-Nothing caller variable is repointed ByRef to the new set; the caller's original
        ' DataSet is not filled. A Nothing variable stays Nothing, so use the return value.
        If Not IsNothing(poDS) Then
            poDS = dsResult
        End If

        frmMain.Log.LogInfo = "clsQuery.Execute() as DataTable [END]"

        Return dsResult
    End Function

    ''' <summary>
    ''' Uses the table object's parameterised insert statement as the adapter's InsertCommand, and
    ''' da.Update runs it once per row. For example, three newly added rows and one unchanged row
    ''' give three inserts and a return of 3. Errors are logged only and return 0.
    ''' </summary>
    Public Function Insert(ByVal poTable As clsAReferenceTable, ByVal poData As DataTable) As Integer
        Dim iTableInsertStatus As Integer = 0
        frmMain.Log.LogInfo = "clsQuery.Insert(ByVal poTable As clsAReferenceTable, ByVal poData As DataTable) As Integer [BEGIN]"
        Dim iDataAdapterUpdateLimit As Integer
        Dim iLoopCount As Integer

        Try
            iDataAdapterUpdateLimit = 1000
            iLoopCount = 0
            Dim da As New SQLiteDataAdapter(poTable.InsertStatementAsParameters, Me.DBConnection)
            da.InsertCommand = New SQLiteCommand(poTable.InsertStatementAsParameters, Me.DBConnection)
            da.InsertCommand.Parameters.Clear()
            Try
                ' A failure while adding parameters is swallowed, and the insert then runs with
                ' only the parameters added so far.
                For Each oTableLayout As clsAReferenceTableLayout In poTable.Columns
                    ' The fourth argument is the source column, so each "@" parameter takes its
                    ' value from the poData column with the same ColumnName; poData's column names
                    ' must match the layout.
                    da.InsertCommand.Parameters.Add("@" & oTableLayout.ColumnName, oTableLayout.ColumnDataType, oTableLayout.ColumnLength, oTableLayout.ColumnName)
                Next
            Catch ex As Exception
            End Try
            Try
                ' Only rows in the Added state are inserted. The return value is the adapter's row
                ' count, and any failure here is logged and yields 0.
                iTableInsertStatus = da.Update(poData)
                ' Reached only after a successful Update, which leaves the shared connection
                ' closed.
                da.InsertCommand.Connection.Close()
            Catch ex As Exception
                frmMain.Log.LogError = "clsQuery.Insert(ByVal poTable As clsAReferenceTable, ByVal poData As DataTable) As Integer ex.Message [" & ex.Message & "]"
            End Try
        Catch ex As Exception
            frmMain.Log.LogError = "clsQuery.Insert(ByVal poTable As clsAReferenceTable, ByVal poData As DataTable) As Integer ex.Message [" & ex.Message & "]"
        End Try
        frmMain.Log.LogInfo = "clsQuery.Insert(ByVal poTable As clsAReferenceTable, ByVal poData As DataTable) As Integer [END]"
        Return iTableInsertStatus
    End Function

    ''' <summary>
    ''' Builds a one-column, one-row DataTable from the first layout column and inserts it through
    ''' Insert(poTable, poData), so a successful call returns 1. If pbDeleteAllRowsBeforeInsert is
    ''' True, the table's DeleteStatement runs first.
    ''' </summary>
    Public Function Insert(ByVal poTable As clsAReferenceTable, ByVal pstrData As String, Optional ByVal pbDeleteAllRowsBeforeInsert As Boolean = False) As Integer
        Dim iTableInsertStatus As Integer = 0
        frmMain.Log.LogInfo = "clsQuery.Insert(ByVal poTable As clsAReferenceTable, ByVal pstrData As String) As Integer [BEGIN]"
        Try

            Dim dt As New DataTable(poTable.TableName)
            Dim dr As DataRow
            ' The column takes the layout's system type, so pstrData is converted on assignment;
            ' with an Integer column, "12" becomes 12.
            dt.Columns.Add(poTable.Columns(0).ColumnName, poTable.Columns(0).ColumnDataTypeAsSystemType)
            Try
                dr = dt.NewRow
                ' If the conversion fails, the error is logged and the table stays empty, so the
                ' insert writes nothing and returns 0.
                dr(0) = pstrData
                dt.Rows.Add(dr)
            Catch ex As Exception
                frmMain.Log.LogInfo = "***ERROR***.clsQuery.Insert(ByVal poTable As clsAReferenceTable, ByVal pstrData As String) As Integer Exception [" & ex.Message & "]"
            End Try
            Try
                ' The delete runs even when the row could not be built, so a bad value together
                ' with this flag empties the table without inserting anything.
                If pbDeleteAllRowsBeforeInsert Then
                    Me.Delete(poTable)
                End If
            Catch ex As Exception
                frmMain.Log.LogInfo = "***ERROR***.clsQuery.Insert(ByVal poTable As clsAReferenceTable, ByVal pstrData As String) As Integer Exception [" & ex.Message & "]"
            End Try
            Try
                iTableInsertStatus = Me.Insert(poTable, dt)
            Catch ex As Exception
                frmMain.Log.LogInfo = "***ERROR***.clsQuery.Insert(ByVal poTable As clsAReferenceTable, ByVal pstrData As String) As Integer Exception [" & ex.Message & "]"
            End Try
        Catch ex As Exception
            frmMain.Log.LogInfo = "***ERROR***.clsQuery.Insert(ByVal poTable As clsAReferenceTable, ByVal pstrData As String) As Integer Exception [" & ex.Message & "]"
        End Try
        frmMain.Log.LogInfo = "clsQuery.Insert(ByVal poTable As clsAReferenceTable, ByVal pstrData As String) As Integer [BEGIN]"
        Return iTableInsertStatus
    End Function

    ''' <summary>
    ''' Runs raw SQL with no parameters and no transaction, returning ExecuteNonQuery's count, or 0
    ''' after a logged error.
    ''' </summary>
    Public Function Insert(ByVal pstrSQLInsert As String) As Integer
        Dim iTableInsertStatus As Integer = 0
        frmMain.Log.LogInfo = "clsQuery.Insert(ByVal pstrSQLInsert As String) As Integer [BEGIN]"
        Try
            Dim dbCmd As New SQLiteCommand(pstrSQLInsert, Me.DBConnection)
            ' Closing first lets the Open below succeed even if another call left the connection
            ' open.
            If Me.DBConnection.State = ConnectionState.Open Then
                Me.DBConnection.Close()
            End If
            Me.DBConnection.Open()
            iTableInsertStatus = dbCmd.ExecuteNonQuery()
            Me.DBConnection.Close()
        Catch ex As Exception
            frmMain.Log.LogError = "clsQuery.Insert(ByVal pstrSQLInsert As String) As Integer [" & ex.Message & "]"
        End Try
        frmMain.Log.LogInfo = "clsQuery.Insert(ByVal pstrSQLInsert As String) As Integer [END]"
        Return iTableInsertStatus
    End Function

    ''' <summary>
    ''' Runs raw SQL and returns the affected count, or 0. It calls Open without a state check, so
    ''' it relies on the connection being closed on entry; an Open failure is logged and gives 0.
    ''' </summary>
    Public Function Update(ByVal pstrSQLUpdate As String) As Integer
        Dim iTableUpdateStatus As Integer = 0
        Dim dbCmd As New SQLiteCommand(pstrSQLUpdate, Me.DBConnection)
        frmMain.Log.LogInfo = "clsQuery.Update(ByVal pstrSQLUpdate As String) As Integer [BEGIN]"
        Try
            Me.DBConnection.Open()
            iTableUpdateStatus = dbCmd.ExecuteNonQuery()
            Me.DBConnection.Close()
        Catch ex As Exception
            frmMain.Log.LogInfo = "***ERROR*** clsQuery.Update(ByVal pstrSQLUpdate As String) As Integer ex.Message [" & ex.Message & "]"
        End Try
        frmMain.Log.LogInfo = "clsQuery.Update(ByVal pstrSQLUpdate As String) As Integer [END]"
        Return iTableUpdateStatus
    End Function

    ''' <summary>
    ''' Builds the same one-column, one-row table as the string Insert and passes it to the
    ''' table-driven Update with pbInsertIfUpdateFails set to False. A value that fails conversion
    ''' leaves the table empty, and the result is 0.
    ''' </summary>
    Public Function Update(ByVal poTable As clsAReferenceTable, ByVal pstrData As String) As Integer
        Dim iTableUpdateStatus As Integer = 0
        frmMain.Log.LogInfo = "clsQuery.Update(ByVal poTable As clsAReferenceTable, ByVal pstrData As String) As Integer [BEGIN]"
        Try

            Dim dt As New DataTable(poTable.TableName)
            Dim dr As DataRow
            dt.Columns.Add(poTable.Columns(0).ColumnName, poTable.Columns(0).ColumnDataTypeAsSystemType)
            Try
                dr = dt.NewRow
                ' A row added through Rows.Add is in the Added state, which is the state the
                ' adapter acts on in the table-driven Update.
                dr(0) = pstrData
                dt.Rows.Add(dr)
            Catch ex As Exception
                frmMain.Log.LogInfo = "***ERROR***.clsQuery.Update(ByVal poTable As clsAReferenceTable, ByVal pstrData As String) As Integer Exception [" & ex.Message & "]"
            End Try

            Try
                iTableUpdateStatus = Me.Update(poTable, dt, False)
            Catch ex As Exception
                frmMain.Log.LogInfo = "***ERROR***.clsQuery.Update(ByVal poTable As clsAReferenceTable, ByVal pstrData As String) As Integer Exception [" & ex.Message & "]"
            End Try
        Catch ex As Exception
            frmMain.Log.LogInfo = "***ERROR***.clsQuery.Update(ByVal poTable As clsAReferenceTable, ByVal pstrData As String) As Integer Exception [" & ex.Message & "]"
        End Try
        frmMain.Log.LogInfo = "clsQuery.Update(ByVal poTable As clsAReferenceTable, ByVal pstrData As String) As Integer [BEGIN]"
        Return iTableUpdateStatus
    End Function

    ''' <summary>
    ''' Places the update statement, followed by WhereClause, in the adapter's InsertCommand.
    ''' DbDataAdapter.Update runs InsertCommand for rows in the Added state, so poData's rows must
    ''' be newly added for the statement to run. If that yields 0 and pbInsertIfUpdateFails is True,
    ''' the same table is passed to Insert. Errors are only logged.
    ''' </summary>
    Public Function Update(ByVal poTable As clsAReferenceTable, ByVal poData As DataTable, Optional ByVal pbInsertIfUpdateFails As Boolean = False) As Integer
        Dim iTableUpdateStatus As Integer = 0
        frmMain.Log.LogInfo = "clsQuery.Update(ByVal poTable As clsAReferenceTable,ByVal poData As DataTable, Optional ByVal pbInsertIfUpdateFails As Boolean = False) As Integer [BEGIN]"
        Dim iDataAdapterUpdateLimit As Integer
        Dim iLoopCount As Integer

        Try
            iDataAdapterUpdateLimit = 1000
            iLoopCount = 0
            Dim da As New SQLiteDataAdapter
            ' With a hypothetical statement "UPDATE T SET A=@A" and WhereClause "WHERE Id=1", the
            ' text becomes "UPDATE T SET A=@A WHERE Id=1". An empty WhereClause leaves only a
            ' trailing space, so the statement applies to every row the update statement covers.
            da.InsertCommand = New SQLiteCommand(poTable.UpdateStatementAsParameters + " " + Me.WhereClause, Me.DBConnection)
            da.InsertCommand.Parameters.Clear()

            Try
                ' The parameters are bound the same way as in Insert: "@" plus ColumnName, with
                ' values taken from the DataTable column of that name.
                For Each oTableLayout As clsAReferenceTableLayout In poTable.Columns
                    da.InsertCommand.Parameters.Add("@" & oTableLayout.ColumnName, oTableLayout.ColumnDataType, oTableLayout.ColumnLength, oTableLayout.ColumnName)
                Next
            Catch ex As Exception
            End Try

            Try
                iTableUpdateStatus = da.Update(poData)
                da.InsertCommand.Connection.Close()
                ' The fallback insert runs only when the adapter reported no affected rows and the
                ' caller asked for it.
                If iTableUpdateStatus = 0 And pbInsertIfUpdateFails Then
                    iTableUpdateStatus = Me.Insert(poTable, poData)
                End If
            Catch ex As Exception
                frmMain.Log.LogInfo = "clsQuery.Update(ByVal poTable As clsAReferenceTable,ByVal poData As DataTable, Optional ByVal pbInsertIfUpdateFails As Boolean = False) As Integer ex.Message [" & ex.Message & "]"
            End Try
        Catch ex As Exception
            frmMain.Log.LogInfo = "clsQuery.Update(ByVal poTable As clsAReferenceTable,ByVal poData As DataTable, Optional ByVal pbInsertIfUpdateFails As Boolean = False) As Integer ex.Message [" & ex.Message & "]"
        End Try
        frmMain.Log.LogInfo = "clsQuery.Update(ByVal poTable As clsAReferenceTable,ByVal poData As DataTable, Optional ByVal pbInsertIfUpdateFails As Boolean = False) As Integer [END]"
        Return iTableUpdateStatus
    End Function

    ''' <summary>
    ''' Read only by the table-driven Update and reset to empty by Clear. Both accessors log the
    ''' value.
    ''' </summary>
    Public Property WhereClause() As String
        Get
            frmMain.Log.LogInfo = "clsQuery.WhereClause.Get [" & _strWhereClause & "]"
            Return _strWhereClause
        End Get
        Set(ByVal Value As String)
            _strWhereClause = Value
            frmMain.Log.LogInfo = "clsQuery.WhereClause.Set [" & _strWhereClause & "]"
        End Set
    End Property

End Class
