''' <summary>
''' Shows one clsIssues record in a modal dialog: the ShowDialog overload stores the record, then
''' the Load handler copies its fields into the form's text boxes.
''' </summary>
Public Class frmIssueDetails

    Private _oIssues As clsIssues

    Public Overloads Sub ShowDialog(ByVal poIssues As clsIssues)
        ' This must be set before MyBase.ShowDialog, because Load runs while the dialog opens and
        ' reads _oIssues.
        _oIssues = poIssues
        MyBase.ShowDialog()
    End Sub

    Private Sub frmIssueDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        rtbIssue.Text = _oIssues.Issue
        txbFoundDate.Text = _oIssues.FoundDate
        txbStatus.Text = _oIssues.Status
        txbVersionDiscoveredIn.Text = _oIssues.VersionDiscoveredIn
        txbVersionCorrectedIn.Text = _oIssues.VersionCorrectedIn
        txbRemedyTicket.Text = _oIssues.RemedyTicket
        rtbAnalysisComment.Text = _oIssues.AnalysisComment
        txbLevelOfDifficulty.Text = _oIssues.LevelOfDifficulty
        rtbDescription.Text = _oIssues.Description
    End Sub
End Class
