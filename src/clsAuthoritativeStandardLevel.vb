''' <summary>
''' Drop-down field with the fixed levels 1, 2 and 3, with no database lookup.
''' </summary>
Public Class clsAuthoritativeStandardLevel
  Inherits clsFieldComponent

  ''' <summary>
  ''' Holds the label that is passed to the base class with the drop-down; the drop-down's Title is
  ''' copied from this label's text.
  ''' </summary>
  Private _lbl As New Windows.Forms.Label
  Private _cmb As New ucDropDownWithSearch


  Public Sub New(Optional ByVal pstrDefaultValue As String = "")
    'Set the parent class variables:

    MyBase.New(FieldDefinitions.AuthoritativeStandardLevel, pstrDefaultValue, True)
    _cmb.Width = 325
    MyBase.addControl(_lbl, _cmb)
    _lbl.Name = "lblAuthoritativeStandardLevel"
    _cmb.Name = "cmbAuthoritativeStandardLevel"
    _lbl.Text = "Authoritative Standard Level"
    _cmb.Title = _lbl.Text
    ' The list is emptied before the levels are added, so it holds only "1", "2" and "3" in that
    ' order, each with the same value and display text.
    _cmb.Items.Clear()
    _cmb.Text = pstrDefaultValue
    ' DropDownList style asks that only listed items can be chosen, so Value and the no-argument
    ' check of Validate read SelectedIndex rather than typed text.
    _cmb.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList

    _cmb.Items.Add(New clsListValueText("1", "1"))
    _cmb.Items.Add(New clsListValueText("2", "2"))
    _cmb.Items.Add(New clsListValueText("3", "3"))

    Me.RequiredMessage = "Authoritative Standard Level is Required"
    Me.Message = "Primary IXDEZO standard is Level 1, those validated against it are level 2, and those validated against level 2 standards are level 3"

  End Sub

  ''' <summary>
  ''' Returns Value1 of the selected item, for example "2" when the second item is chosen, or ""
  ''' when SelectedIndex is -1; any exception while reading the item is swallowed and also gives "".
  ''' </summary>
  Public Overrides Function Value() As String

    Dim i As Integer = -1
    Dim oListValueText As clsListValueText
    Dim str As String = ""

    Try
      i = _cmb.SelectedIndex
      If i = -1 Then
      Else
        oListValueText = TryCast(_cmb.Items(i), clsListValueText)
        str = oListValueText.Value1
      End If
    Catch e As Exception
    End Try
    Return str
  End Function

  ''' <summary>
  ''' Works in two modes: with no arguments it checks the drop-down's selection, and with arguments
  ''' it checks the passed value and ignores the control.
  ''' </summary>
  Public Overrides Function Validate(Optional ByVal poValidationArgs As clsValidationArgs = Nothing) As frmTransactionBase.ValidationStates

    ' Unlike the other fields, the result starts as enValid, and only explicit failures change it.
    Dim vnsResult As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enValid
    If poValidationArgs Is Nothing Then
      ' Any selection passes, because the list holds only the three levels; the field status is
      ' also set to valid here.
      If _cmb.SelectedIndex > -1 Then
        vnsResult = frmTransactionBase.ValidationStates.enValid
        Me.ValidMessage = "Authoritative Standard Levelr is Valid"
        Me.FieldValidationStatus = frmTransactionBase.ValidationStates.enValid
      Else
        If Me.Required = True Then
          ' While rendering, a missing required value sets no error text and the result stays
          ' enValid.
          If Me.FieldState = clsFieldComponent.FieldStates.Rendering Then
            Me.RequiredMessage = Me.RequiredMessage
          Else
            Me.ErrorMessage = Me.RequiredMessage
            vnsResult = frmTransactionBase.ValidationStates.enError
          End If
        Else
          ' An empty field that is not required stays valid.
          vnsResult = frmTransactionBase.ValidationStates.enValid
        End If
      End If
    Else
      ' Exactly one element is expected; zero or two elements go to the programming-error branch.
      If poValidationArgs.ValidationArgElements.Count = 1 Then
        Dim lstrValue As String = ""
        Try
          ' An exception while reading the element is swallowed, which leaves the result enValid.
          lstrValue = poValidationArgs.ValidationArgElements(0).ToString
          ' Only the exact strings "1", "2" and "3" pass. Blank, "01" or " 1" are errors.
          If Not (lstrValue = "1" Or lstrValue = "2" Or lstrValue = "3") Then
            vnsResult = frmTransactionBase.ValidationStates.enError
            ErrorMessage = "Authoritative Standard Level is Required and Must be '1, 2, or 3'"
          End If
        Catch ex As Exception
        End Try
      Else
        vnsResult = frmTransactionBase.ValidationStates.enError
        Me.ErrorMessage = "*** Programming error Transaction cannot be validated-> [clsAuthoritativeStandardLevel] Invaid number of arguments passed to Validate function, expected 1 received " & poValidationArgs.ValidationArgElements.Count.ToString & " please contact Support Desk at: support@helpdesk.example"
      End If

    End If
    Return vnsResult
  End Function
End Class
