''' <summary>
''' Loads the known issues into a read-only, full-row-select grid and opens a detail dialog for the
''' row the user picks. The load handler binds the query result, styles the summary columns and
''' hides the long-text ones. It then clears _bLoading so that only later selection changes record a
''' row index in _nSelectedRow. The double-click and View Details paths both read that index to fill
''' a clsIssues object for the dialog. The layout handler keeps the first column sized to the form.
''' </summary>
Public Class frmIssues

    ''' <summary>
    ''' Index of the grid row the user last selected. It stays -1 until the user changes the
    ''' selection after loading, so a row the grid selects on its own at load time does not count as
    ''' a pick.
    ''' </summary>
    Private _nSelectedRow As Integer = -1
    ''' <summary>
    ''' Stays True while the Load handler binds and styles the grid, so SelectionChanged leaves
    ''' _nSelectedRow untouched during that work.
    ''' </summary>
    Private _bLoading As Boolean = True

    Private Sub lblTitle_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub frmIssues_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim sdb As String = ""
        Dim sTable As String = "SavedTransactions"

        Dim cqry As New clsQuery
        Dim dt As DataTable = Nothing
        Dim ds As New DataSet

        sdb = " Select Issue"
        sdb = sdb & "      ,Status"
        sdb = sdb & "      ,FoundDate"
        sdb = sdb & "      ,VersionDiscoveredIn"
        sdb = sdb & "      ,VersionCorrectedIn"
        sdb = sdb & "      ,Description"
        sdb = sdb & "      ,RemedyTicket"
        sdb = sdb & "      ,AnalysisComment"
        sdb = sdb & "      ,LevelOfDifficulty"
        sdb = sdb & " From Issues"
        ' Status descending groups rows by status, and Issue orders them within each group.
        sdb = sdb & " Order By Status Desc, Issue"


        cqry.Table = "Issues"
        cqry.SQLQuery = sdb

        ds = cqry.Execute(ds)

        Try

            dgvIssues.DataSource = ds
            ' DataMember must match cqry.Table, the name the result table is expected to carry in
            ' the DataSet.
            dgvIssues.DataMember = cqry.Table

            ' An empty table means no issues have been stored yet, so the user is told how to load
            ' them.
            If dgvIssues.RowCount = 0 Then
                MsgBox("Please use the 'Check For Updates' option to load the known issues", MsgBoxStyle.Information, "FYI - Need to load known issues")
            End If

        Catch ex As Exception
            MsgBox("ERROR - frmIssues.Issues_Load.ex[" & ex.Message & "]", MsgBoxStyle.Exclamation, "Fatal Error")
        End Try

        Dim cIssue As DataGridViewColumn = dgvIssues.Columns.Item("Issue")
        Dim cFound As DataGridViewColumn = dgvIssues.Columns.Item("FoundDate")
        Dim cVersD As DataGridViewColumn = dgvIssues.Columns.Item("VersionDiscoveredIn")
        Dim cStatu As DataGridViewColumn = dgvIssues.Columns.Item("Status")
        Dim cVersC As DataGridViewColumn = dgvIssues.Columns.Item("VersionCorrectedIn")
        Dim cDescr As DataGridViewColumn = dgvIssues.Columns.Item("Description")
        Dim cTicke As DataGridViewColumn = dgvIssues.Columns.Item("RemedyTicket")
        Dim cComments As DataGridViewColumn = dgvIssues.Columns.Item("AnalysisComment")
        Dim cLevel As DataGridViewColumn = dgvIssues.Columns.Item("LevelOfDifficulty")


        ' Full-row selection keeps CurrentRow meaningful for SelectionChanged, and read-only mode
        ' stops users from editing the issue data.
        dgvIssues.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvIssues.ReadOnly = True

        'set Issue 
        dgvIssues.Columns.Item("Issue").HeaderText = "Issue"
        ' Frozen columns stay in view while the user scrolls the grid sideways.
        dgvIssues.Columns.Item("Issue").Frozen = True
        dgvIssues.Columns.Item("Issue").Width = 600

        'Set Status 
        dgvIssues.Columns.Item("Status").HeaderText = "Status"
        dgvIssues.Columns.Item("Status").Frozen = True
        dgvIssues.Columns.Item("Status").Width = 50

        'set Found 
        dgvIssues.Columns.Item("FoundDate").HeaderText = "Date Found"
        dgvIssues.Columns.Item("FoundDate").Frozen = True
        dgvIssues.Columns.Item("FoundDate").Width = 75

        'set Version Discovered in
        dgvIssues.Columns.Item("VersionDiscoveredIn").HeaderText = "Version Discovered"
        dgvIssues.Columns.Item("VersionDiscoveredIn").Frozen = True
        dgvIssues.Columns.Item("VersionDiscoveredIn").Width = 75

        'set VersionCorrectedIn
        dgvIssues.Columns.Item("VersionCorrectedIn").HeaderText = "Fixed Version"
        dgvIssues.Columns.Item("VersionCorrectedIn").Frozen = True
        dgvIssues.Columns.Item("VersionCorrectedIn").Width = 75

        'set Description 
        dgvIssues.Columns.Item("Description").Visible = False

        'set RemedyTicket
        dgvIssues.Columns.Item("RemedyTicket").Visible = False

        'set AnalysisComment 
        dgvIssues.Columns.Item("AnalysisComment").Visible = False

        'set Level of Difficulty
        dgvIssues.Columns.Item("LevelOfDifficulty").Visible = False

        _bLoading = False

    End Sub


    Private Sub frmIssues_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        Dim nWidth As Integer = 600

        ' Layout can fire before Load has bound any columns, and Item(0) would then fail. Item(0)
        ' is the Issue column, the first one selected. For example, a form 1000 wide gives that
        ' column 650; a form 300 wide gives Abs(-50) = 50.
        If dgvIssues.Columns.Count > 0 Then
            nWidth = Math.Abs((Me.Width - 350))
            dgvIssues.Columns.Item(0).Width = nWidth
        End If

    End Sub

    Private Sub dgvIssues_DoubleClick(sender As Object, e As EventArgs) Handles dgvIssues.DoubleClick
        ' A double-click reuses the button logic, including the warning shown when no row is
        ' selected.
        btnViewDetails_Click(sender, e)
    End Sub

    Private Sub btnViewDetails_Click(sender As Object, e As EventArgs) Handles btnViewDetails.Click

        Dim cIssue As New clsIssues

        If Not _nSelectedRow = -1 Then

            ' Each value is copied from the remembered row, including the hidden columns.
            cIssue.Issue = dgvIssues.Item("Issue", _nSelectedRow).Value
            cIssue.Status = dgvIssues.Item("Status", _nSelectedRow).Value
            cIssue.FoundDate = dgvIssues.Item("FoundDate", _nSelectedRow).Value
            cIssue.VersionDiscoveredIn = dgvIssues.Item("VersionDiscoveredIn", _nSelectedRow).Value
            cIssue.VersionCorrectedIn = dgvIssues.Item("VersionCorrectedIn", _nSelectedRow).Value
            cIssue.Description = dgvIssues.Item("Description", _nSelectedRow).Value
            cIssue.RemedyTicket = dgvIssues.Item("RemedyTicket", _nSelectedRow).Value
            cIssue.AnalysisComment = dgvIssues.Item("AnalysisComment", _nSelectedRow).Value
            cIssue.LevelOfDifficulty = dgvIssues.Item("LevelOfDifficulty", _nSelectedRow).Value

            frmIssueDetails.ShowDialog(cIssue)

        Else

            MsgBox("Please Select an Issue to view", MsgBoxStyle.Information, "Whoops, no Issue selected")
        End If

    End Sub

    Private Sub dgvIssues_SelectionChanged(sender As Object, e As EventArgs) Handles dgvIssues.SelectionChanged

        If _bLoading = False Then
            ' Row indexes follow the sorted grid order, so a new query order changes which issue
            ' an index refers to.
            _nSelectedRow = dgvIssues.CurrentRow.Index
        End If

    End Sub

End Class
