' Lists the rows of the SavedTransactions table in a read-only grid and lets the user rename,
' activate or deactivate, or permanently delete the selected row. _loadDataGrid fills the grid and
' selects the first row. The SelectionChanged handler copies the current row's description, Active
' flag and key into the edit area and the two fields. Update and Delete act on the stored key
' through a parameterized SQLite command on clsQuery's connection, then reload the grid and try to
' put the selection back at the same index. _enableDisableButtons must run after each of these,
' since it is the only place the edit controls are switched on or off.
Imports System.Data.SQLite
Public Class frmManageSavedTransactions

    ''' <summary>
    ''' Key of the row shown in the edit area, as read from grid column 2; an empty string means no
    ''' row is loaded, and Update and Delete refuse to act then.
    ''' </summary>
    Private _strKey As String = ""
    ''' <summary>
    ''' Grid index of the current row, or -1 when there is none; _enableDisableButtons reads only
    ''' this to decide whether the edit controls are usable.
    ''' </summary>
    Private _nSelectedRow As Integer = -1


    Private Sub _enableDisableButtons()
        '
        'Enable disable the Buttons 
        '
        If _nSelectedRow = -1 Then
            ' Editing follows _nSelectedRow alone, not _strKey, so a -1 index disables the
            ' controls even if a key is still stored.
            btnUpdate.Enabled = False
            btnDelete.Enabled = False
            txbDescription.Enabled = False
            rdoNo.Enabled = False
            rdoYes.Enabled = False
        Else
            btnUpdate.Enabled = True
            btnDelete.Enabled = True
            txbDescription.Enabled = True
            rdoNo.Enabled = True
            rdoYes.Enabled = True
        End If
        Return
    End Sub


    Private Sub frmManageSavedTransactions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load the Datagrid
        Call _loadDataGrid()

        Return
    End Sub


    Private Sub _loadDataGrid()

        ' The select list fixes the column positions used elsewhere: 0 is Description, 1 is Active
        ' and 2 is the key. The width code and the SelectionChanged handler read these by
        ' position, so reordering the list breaks both.
        Dim strSQLQuery As String = "Select Description, Active, SavedTransactionKey From SavedTransactions " & _
                                       "Order By Description, Active"
        ' The grid finds its table in the returned DataSet by this name, so it must match the name
        ' given to objQuery.Table below.
        Dim strTableName As String = "SavedTransactions"
        Dim objQuery As New clsQuery
        Dim ds As New DataSet


        '
        'Fill the Table
        '
        objQuery.Table = "SavedTransactions"
        objQuery.SQLQuery = strSQLQuery
        ds = objQuery.Execute(ds)

        '
        'Tell the Data Grid Where to get it's data
        '
        dgSavedTransactions.DataSource = ds
        dgSavedTransactions.DataMember = strTableName

        '
        'Adjust the Column widths
        '
        Dim dcDesc As DataGridViewColumn = dgSavedTransactions.Columns(0)
        Dim dcActive As DataGridViewColumn = dgSavedTransactions.Columns(1)
        Dim dcKey As DataGridViewColumn = dgSavedTransactions.Columns(2)

        dcDesc.Width = 700
        dcActive.Width = 50
        ' The key column is hidden by the narrowest width a column may have (a smaller width is
        ' refused by Mono), but must stay in the grid, because the selection handler reads the key
        ' from column 2.
        dcKey.Width = dcKey.MinimumWidth

        ' Edits are made only through the description box and the radio buttons, so the grid is
        ' read-only, and full-row selection makes CurrentRow the row the user clicked.
        dgSavedTransactions.ReadOnly = True
        dgSavedTransactions.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        dgSavedTransactions.Refresh()

        If dgSavedTransactions.Rows.Count > 0 Then
            ' Selecting the first row leaves row 0 shown; it is the SelectionChanged handler that
            ' loads a row into the edit area and sets _nSelectedRow.
            dgSavedTransactions.Rows(0).Selected = True
        Else
            ' With no rows the edit area is cleared by hand, and -1 makes the call below disable
            ' every edit control.
            _nSelectedRow = -1
            txbDescription.Text = ""
            rdoYes.Checked = False
            rdoNo.Checked = False
        End If
        Call _enableDisableButtons()

        Return

    End Sub

    Private Sub dgSavedTransactions_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSavedTransactions.SelectionChanged
        '
        'Selected a row; put the information into the Transaction area
        '
        Dim blnSelected As Boolean = False

        Try
            ' With an empty grid CurrentRow is Nothing; the Catch then clears the description and
            ' _strKey, so Update and Delete cannot act on the row loaded before.
            _nSelectedRow = dgSavedTransactions.CurrentRow.Index

            txbDescription.Text = dgSavedTransactions.Item(0, _nSelectedRow).Value

            ' Any Active value other than "Y" is shown as No.
            If dgSavedTransactions.Item(1, _nSelectedRow).Value = "Y" Then blnSelected = True

            _strKey = dgSavedTransactions.Item(2, _nSelectedRow).Value

            If blnSelected = True Then
                rdoYes.Checked = True
            Else
                rdoNo.Checked = True
            End If

        Catch ex As Exception
            ' _nSelectedRow is not touched here, so after a failure on CurrentRow it keeps its
            ' earlier value; _loadDataGrid resets it to -1 when the grid is empty.
            _strKey = ""
            txbDescription.Text = ""
        End Try

        Return

    End Sub

    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        '
        'Update the Transaction
        '
        If _strKey.Length = 0 Then
            MsgBox("You need to select a Transaction to Update", vbOKOnly, "FYI - No Transaction selected")
        Else
            Try
                Dim objQuery As New clsQuery
                Dim strCmd As String = ""
                Dim objCommand As SQLiteCommand = Nothing
                Dim strActive As String = "Y"
                '
                'Update the SavedTransactions Table
                '
                Try

                    ' Active is stored as "Y" or "N"; anything but a checked Yes button, including
                    ' neither button checked, saves "N".
                    If Not rdoYes.Checked Then
                        strActive = "N"
                    End If
                    ' Values go in as parameters, so quotes or other SQL characters in the
                    ' description are stored as typed.
                    strCmd = "Update SavedTransactions Set Description = @Description, Active = @Active " &
                             "Where SavedTransactionKey = @SavedTransactionKey"
                    objCommand = New SQLiteCommand(strCmd, objQuery.DBConnection)
                    objCommand.Parameters.AddWithValue("@Description", txbDescription.Text)
                    objCommand.Parameters.AddWithValue("@Active", strActive)
                    objCommand.Parameters.AddWithValue("@SavedTransactionKey", _strKey)
                    ' The connection is open only around the one command; if ExecuteNonQuery
                    ' throws, the Finally block closes it and disposes the command.
                    objQuery.DBConnection.Open()
                    objCommand.ExecuteNonQuery()
                    objQuery.DBConnection.Close()
                    MsgBox("Changes to [" & txbDescription.Text & "] were saved", MsgBoxStyle.Information, "FYI - Changes Saved")
                Catch ex As Exception
                    MsgBox("ERROR - Load/Inactivate Transaction - Transaction could not be inactivated [" &
                           ex.Message & "] Please Call the IXDEZO Help desk and report this error", MsgBoxStyle.Critical, "Error"
                           )
                Finally
                    If objCommand IsNot Nothing Then objCommand.Dispose()
                    If objQuery.DBConnection.State = ConnectionState.Open Then objQuery.DBConnection.Close()
                End Try


                ' The grid reloads even when the update failed. Rows are sorted by Description, so
                ' an edited description can move its row, and the old index then points at
                ' whatever row now sits there. The reload selects row 0, so the index is kept first,
                ' and making its row the current one loads it into the edit area.
                Dim nSelectedRow As Integer = _nSelectedRow
                Call _loadDataGrid()
                ' Example: editing row 3 of 5 reloads 5 rows, 5 > 3, so row 3 becomes current and
                ' SelectionChanged loads whatever row now sits at index 3.
                If dgSavedTransactions.Rows.Count > nSelectedRow Then
                    dgSavedTransactions.CurrentCell = dgSavedTransactions.Item(0, nSelectedRow)
                Else
                    If dgSavedTransactions.Rows.Count > 0 Then
                        dgSavedTransactions.Rows(0).Selected = True
                        _nSelectedRow = 0
                    End If
                End If


            Catch ex As Exception
                MsgBox("Error occurred updating the Transaction [" & ex.Message & "]", MsgBoxStyle.Critical, "Critical Error")
            End Try
        End If

        Call _enableDisableButtons()


        Return
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        '
        'Warning about Purging the Transaction
        '
        If MsgBox("*** WARNING - Deleting the Transaction will Permantly Delete the Transaction and it Cannot be recovered. " & _
                  " Do you still wish to Delete the Selected Transaction?", MsgBoxStyle.YesNo, "Confirm - Deletion"
                    ) = MsgBoxResult.Yes Then
            If _strKey.Length = 0 Then
                MsgBox("You need to select a Transaction to Delete", vbOKOnly, "FYI - No Transaction selected")
            Else
                Try
                    Dim objQuery As New clsQuery
                    Dim strCmd As String = ""
                    Dim objCommand As SQLiteCommand = Nothing
                    '
                    'DELETE the Selected Transaction From the SavedTransactionstable
                    '
                    Try

                        strCmd = "Delete From SavedTransactions Where SavedTransactionKey = @SavedTransactionKey"
                        objCommand = New SQLiteCommand(strCmd, objQuery.DBConnection)
                        objCommand.Parameters.AddWithValue("@SavedTransactionKey", _strKey)
                        objQuery.DBConnection.Open()
                        objCommand.ExecuteNonQuery()
                        objQuery.DBConnection.Close()

                    Catch ex As Exception
                        MsgBox("frmManageSavedTransactions.btnDelete_Click.ERROR - LManage Saved Transaction - Transaction could not be deleted [" &
                               ex.Message & "]. Please Call the IXDEZO Help desk and report this error", MsgBoxStyle.Critical, "Error"
                               )
                    Finally
                        If objCommand IsNot Nothing Then objCommand.Dispose()
                        If objQuery.DBConnection.State = ConnectionState.Open Then objQuery.DBConnection.Close()
                    End Try

                    Dim nSelectedRow As Integer = _nSelectedRow
                    Call _loadDataGrid()
                    ' Deleting the last row drops the count to the old index: with 5 rows and row
                    ' 4 selected the reload has 4 rows, 4 > 4 fails, and the first row is selected
                    ' instead with _nSelectedRow set to 0. The >= 0 check keeps -1 from reaching
                    ' Item.
                    If dgSavedTransactions.Rows.Count > nSelectedRow And nSelectedRow >= 0 Then
                        dgSavedTransactions.CurrentCell = dgSavedTransactions.Item(0, nSelectedRow)
                    Else
                        If dgSavedTransactions.Rows.Count > 0 Then
                            dgSavedTransactions.Rows(0).Selected = True
                            _nSelectedRow = 0
                        End If
                    End If

                Catch ex As Exception
                    MsgBox("frmManageSavedTransactions.btnDelete_Click.ERROR occurred deleting the Transaction [" & ex.Message & "].  Please Call the IXDEZO Help desk and report this error", MsgBoxStyle.Critical, "Critical Error")
                End Try
            End If
        End If
        ' Runs on every path, including a declined confirmation, so the controls match
        ' _nSelectedRow even after a reload emptied the grid.
        Call _enableDisableButtons()
        Return
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        ' Showing help is left entirely to the main form.
        frmMain.Help()
        Return
    End Sub
End Class
