''' <summary>
''' Wraps a combo box named cmb and a search button in one user control. Most public members pass
''' straight through to cmb, and cmb's SelectedIndexChanged is re-raised as this control's own event
''' once Load has attached the handler. Clicking the search button calls
''' dlgComboBoxSearch.ShowDialog with the Title, the combo's current text, its items and a string
''' variable. On OK, the item that FindString matches for that string is selected. The Width setter
''' lays out the combo and the button from the new width.
''' </summary>
Public Class ucDropDownWithSearch

    Private _strControlTitle As String = ""

    ''' <summary>
    ''' Holds the first width ever given through the Width setter; -1 means none has been given yet.
    ''' </summary>
    Private _nDefaultControlWidth As Integer = -1
    Private _nDefaultComboBoxWidth As Integer = -1

    Public Overloads Property DropDownWidth() As Integer
        Get
            Return cmb.DropDownWidth
        End Get
        Set(value As Integer)
            cmb.DropDownWidth = value
        End Set
    End Property

    Public Overloads Property DropDownStyle() As ComboBoxStyle
        Get
            Return cmb.DropDownStyle
        End Get
        Set(ByVal value As ComboBoxStyle)
            cmb.DropDownStyle = value
        End Set
    End Property

    Public ReadOnly Property AsComboBox() As ComboBox
        Get
            Return cmb
        End Get
    End Property

    Public ReadOnly Property Items() As ComboBox.ObjectCollection
        Get
            Return cmb.Items
        End Get
    End Property

    Public Overloads Property SelectedIndex() As Integer
        Get
            Return cmb.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            ' If cmb rejects the index, for example because it is out of range, the selection is
            ' cleared to -1 instead of the exception reaching the caller.
            Try
                cmb.SelectedIndex = value
            Catch ex As Exception
                cmb.SelectedIndex = -1
            End Try
        End Set
    End Property

    Public Overloads Property SelectedItem() As Object
        Get
            Return cmb.SelectedItem
        End Get
        Set(ByVal value As Object)
            cmb.SelectedItem = value
        End Set
    End Property

    Private Sub _SelectedIndexChanged(ByVal sender As Object, _
                       ByVal e As System.EventArgs)
        ' The sender passed on is the inner combo box, not this user control.
        RaiseEvent SelectedIndexChanged(sender, e)
    End Sub

    Public Event SelectedIndexChanged(ByVal sender As Object, _
     ByVal e As System.EventArgs)

    Private Sub ucDropDownWithSearch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Because the handler is only attached in Load, index changes made before Load are not
        ' forwarded.
        AddHandler cmb.SelectedIndexChanged, AddressOf Me._SelectedIndexChanged
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim ValueToFind As String = ""

        If dlgComboBoxSearch.ShowDialog(_strControlTitle, cmb.Text, cmb.Items, ValueToFind) = DialogResult.OK Then
            Dim nIndex As Integer = -1
            Try
                ' FindString returns the first item whose text starts with the string, ignoring
                ' case, or -1 if none does; -1 clears the selection.
                nIndex = cmb.FindString(ValueToFind)
                cmb.SelectedIndex = nIndex
            Catch ex As Exception
                ' Failures are only logged and not rethrown, so the click handler always returns
                ' normally.
                frmMain.Log.LogError = "ucDropDownWithSearch [" & ex.Message & "]"
            End Try
        End If
    End Sub

    Public Property Title() As String
        Get
            Return _strControlTitle
        End Get
        Set(value As String)
            _strControlTitle = value
        End Set
    End Property

    Public Overloads Property Width As Integer
        Get
            Return MyBase.Width
        End Get
        Set(value As Integer)
            ' Only the first assigned value is kept; later assignments leave it unchanged.
            If _nDefaultControlWidth = -1 Then
                _nDefaultControlWidth = value
            End If
            MyBase.Width = value

            Try
                ' Calculate new width of all controls on this user control
                MyBase.Width = value
                ' A fixed 27 pixels is kept for the button and the gap. For example, a width of
                ' 200 gives a combo of 173 with the button's left edge at 175.
                cmb.Width = value - 27
                btnSearch.Left = cmb.Width + 2
            Catch ex As Exception
            End Try
        End Set
    End Property


End Class
