''' <summary>
''' A modal search box over a ComboBox's items that returns the chosen item's text. ShowDialog
''' stores the title, the starting search text and the item collection, and the Load handler reads
''' them to fill the list. Find filters the items into the result list. Choosing a row enables OK,
''' and a double-click also confirms. On OK the selected row's string is written back through
''' pstrSelected.
''' </summary>
Public Class dlgComboBoxSearch
    Private _strSearchString As String = ""
    Private _oItems As ComboBox.ObjectCollection = Nothing
    Private _strSelected As String = ""


    Public Overloads Function ShowDialog(ByVal pstrTitle As String, ByVal pstrSearchString As String, ByVal poComboBoxItems As ComboBox.ObjectCollection, ByRef pstrSelected As String) As DialogResult
        Me.Text = pstrTitle & " Search..."
        _strSearchString = pstrSearchString
        _oItems = poComboBoxItems
        txbFind.Focus()

        Dim result = MyBase.ShowDialog()

        If result = System.Windows.Forms.DialogResult.OK Then
            ' With no row selected, SelectedIndex is -1, so the indexer throws and pstrSelected
            ' becomes empty. On Cancel, pstrSelected is left unchanged.
            Try
                pstrSelected = lbFindResults.Items(lbFindResults.SelectedIndex).ToString
            Catch ex As Exception
                pstrSelected = ""
            End Try
        End If

        Return result
    End Function

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgComboBoxSearch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        txbFind.Text = _strSearchString
        lbFindResults.Items.Clear()
        OK_Button.Enabled = False

        ' Every item is listed unfiltered at first, even though the search text is pre-filled.
        For Each itm In _oItems
            lbFindResults.Items.Add(itm)
        Next

        txbFind.Focus()
    End Sub

    Private Sub btnFind_Click(sender As System.Object, e As System.EventArgs) Handles btnFind.Click
        lbFindResults.Items.Clear()
        OK_Button.Enabled = False
        Dim strItem As String = ""
        ' Both sides are upper-cased, so the match ignores case: "ab" finds "CAB".
        Dim strFind As String = txbFind.Text.ToUpper

        ' Empty search text leaves the list empty rather than listing everything.
        If txbFind.Text.Length > 0 Then
            For i = 0 To _oItems.Count - 1
                ' Each item is read late-bound through a Text member, so every item must have one.
                strItem = _oItems.Item(i).Text.ToUpper
                If strItem.Contains(strFind) Then lbFindResults.Items.Add(_oItems.Item(i))
            Next
        End If
    End Sub

    Private Sub lbFindResults_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lbFindResults.DoubleClick
        If lbFindResults.SelectedIndex <> -1 Then OK_Button_Click(sender, e)
    End Sub

    Private Sub btnResetList_Click(sender As System.Object, e As System.EventArgs) Handles btnResetList.Click
        ' Rerunning Load restores the original search text and the full list.
        dlgComboBoxSearch_Load(sender, e)
    End Sub

    Private Sub dlgComboBoxSearch_Activated(sender As System.Object, e As System.EventArgs) Handles MyBase.Activated
        txbFind.Focus()
        ' Each reactivation disables OK until a row is selected again.
        OK_Button.Enabled = False
    End Sub

    Private Sub lbFindResults_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lbFindResults.SelectedIndexChanged
        If lbFindResults.SelectedIndex <> -1 Then
            OK_Button.Enabled = True
        End If

    End Sub
End Class
