''' <summary>
''' Describes all of the supported assessment transactions
''' </summary>
''' <remarks></remarks>
Public Class clsATransaction
    ''' <summary>
    ''' Assigned once in New. The string form in _strTransactionKey is what the database rows use,
    ''' and it can be replaced through Key without changing this Guid.
    ''' </summary>
    Private _guidTrasactionKey As Guid                          '-- transaction key for this transaction
    Private _strTransactionKey As String = ""               '- multiple transactions can be saved off
    Private _lstTransactionElements As List(Of clsATransactionElement)
    Private _strAssessmentType As String                    '- assessment type e.g, 5PSIG
    Private _enDialogMode As clsFieldComponent.FieldActions    '- supports dialogs APAF= add, UPAF=update, VPAF=view, DPAF=delete, NotDefined = Not Defined
    Private _dialogResult As DialogResult                       '- supports responses to dialogs      
    ''' <summary>
    ''' Stays Nothing until AddTransactionLayout or the TransactionLayout setter supplies a list.
    ''' </summary>
    Private _lstTransactionLayout As List(Of clsFieldComponent.FieldDefinitions) = Nothing '- If a transaction layout is defined then the order of the fields will follow the layout
    Private _lstMapTransactionLayout As List(Of clsATransactionMap) = Nothing  ' -- The transaction can be mapped to a different transaction format dynamically

    ''' <summary>
    ''' Only asDelimitedTransaction sets this to False, and neither Clear nor Save sets it back.
    ''' </summary>
    Private _bTransactionIsEmpty As Boolean = True
    Public Sub New()
        _lstTransactionElements = New List(Of clsATransactionElement)
        _lstMapTransactionLayout = New List(Of clsATransactionMap)
        _enDialogMode = clsFieldComponent.FieldActions.NotDefined
        ' Every new transaction, including each Copy, gets its own key, so its rows are kept apart
        ' from other transactions unless Key is set to an existing value.
        _guidTrasactionKey = Guid.NewGuid()
        _strTransactionKey = _guidTrasactionKey.ToString
    End Sub
    ''' <summary>
    ''' Add elements to transaction
    ''' </summary>
    ''' <param name="penFieldDefinition"></param>
    ''' <param name="pstrValue"></param>
    ''' <param name="pstrDefaultValue"></param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal penFieldDefinition As clsFieldComponent.FieldDefinitions, ByVal pstrValue As String, ByVal pstrDefaultValue As String)
        _lstTransactionElements.Add(New clsATransactionElement(penFieldDefinition, pstrValue, pstrDefaultValue))
    End Sub
    Public Property AssessmentType() As String
        Get
            Return _strAssessmentType
        End Get
        Set(ByVal value As String)
            _strAssessmentType = value
        End Set
    End Property
    ''' <summary>
    ''' Used to make a copy of the transaction
    ''' Potential usee include:
    ''' Editing
    ''' Creating groups
    ''' Import /Export
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Copy() As clsATransaction
        ' The copy has a new key and new element keys. Assessment type, dialog mode, dialog result
        ' and mappings are not carried over. With no layout set, the copy has none either.
        Dim oNewTransaction As New clsATransaction
        For Each element As clsATransactionElement In TransactionElements
            oNewTransaction.Add(element.FieldDefinition, element.Value, element.DefaultValue)
        Next
        If _lstTransactionLayout IsNot Nothing Then
            For Each field As clsFieldComponent.FieldDefinitions In _lstTransactionLayout
                oNewTransaction.AddTransactionLayout(field)
            Next
        End If

        Return oNewTransaction

    End Function
    ''' <summary>
    ''' clear the transaction from the database 
    ''' </summary>
    ''' <param name="pbAll"></param>
    ''' <returns></returns>
    Public Function Clear(Optional ByVal pbAll As Boolean = False) As Boolean
        Dim bResults As Boolean = False

        ' The delete runs before the key is blanked because it matches rows by the current key.
        ' Its result is the only thing returned.
        bResults = _deleteTransactions() '-- Removes it form the database, even though we may throw it away from memory

        _lstTransactionElements.Clear()
        ' Without pbAll only the elements are removed. Key, assessment type and dialog state are
        ' kept, so a later Save writes under the same key.
        If pbAll = True Then
            _strTransactionKey = ""
            _strAssessmentType = ""
            _enDialogMode = clsFieldComponent.FieldActions.NotDefined
            _dialogResult = CType(-1, DialogResult)
            _lstTransactionElements.Clear()
        End If
        Return bResults
    End Function
    ''' <summary>
    ''' Add a layout for transaction
    ''' </summary>
    ''' <param name="penField"></param>
    ''' <remarks></remarks>
    Public Sub AddTransactionLayout(ByVal penField As clsFieldComponent.FieldDefinitions)
        ' Created on first use, and each call appends, so adding the same field twice puts it in
        ' the layout twice.
        If _lstTransactionLayout Is Nothing Then
            _lstTransactionLayout = New List(Of clsFieldComponent.FieldDefinitions)
        End If
        _lstTransactionLayout.Add(penField)
    End Sub
    ''' <summary>
    ''' Get a field in the transaction layout
    ''' </summary>
    ''' <param name="pnIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function aTransactionLayout(ByVal pnIndex) As clsFieldComponent.FieldDefinitions '-- Returns NotDefined if the index is out of bounds
        Dim aResults As clsFieldComponent.FieldDefinitions = clsFieldComponent.FieldDefinitions.NotDefined

        Try
            aResults = _lstTransactionLayout.Item(pnIndex)
        Catch ex As Exception
        End Try
        Return aResults
    End Function

    ''' <summary>
    ''' Used to map the format of the data to some other format, this is required to map the new transacitons
    ''' to the existing SODDB Transactions
    ''' </summary>
    ''' <param name="pTransactionType"></param>
    ''' <param name="pMappedTransactionType"></param>
    ''' <param name="pMapAction"></param>
    ''' <remarks></remarks>
    Public Sub AddMapping(ByVal pTransactionType As clsFieldComponent.FieldDefinitions, ByVal pMappedTransactionType As clsFieldComponent.FieldDefinitions, ByVal pMapAction As clsATransactionMap.MapActions, ByVal pstrReplaceValue As String, Optional ByVal pReplaceValueAction As clsATransactionMap.MapActions = clsATransactionMap.MapActions.KeepValue)
        ' New already creates this list, so this only matters if it is Nothing.
        If _lstMapTransactionLayout Is Nothing Then
            _lstMapTransactionLayout = New List(Of clsATransactionMap)
        End If


        Dim oNewClsATransactionMap As New clsATransactionMap(pTransactionType, pMappedTransactionType, pMapAction, pstrReplaceValue, pReplaceValueAction)
        _lstMapTransactionLayout.Add(oNewClsATransactionMap)
    End Sub

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            Return _bTransactionIsEmpty
        End Get
    End Property
    ''' <summary>
    ''' Starts with the header character and adds the delimiter before each field's enum name, e.g.
    ''' header "H", delimiter "," and two present fields give "H,name1,name2". A layout field with
    ''' no element makes FindField return Nothing, the name lookup throws, and that field is left
    ''' out.
    ''' </summary>
    Public Function TransactionHeader(ByVal pstrHeaderCharacter As String, ByVal pstrDelimiter As String) As String
        Dim strValue As String = pstrHeaderCharacter
        Dim oFieldElement As clsATransactionElement
        Dim enFieldDefinition As clsFieldComponent.FieldDefinitions = clsFieldComponent.FieldDefinitions.NotDefined

        Try
            For Each enFieldDefinition In _lstTransactionLayout
                Try
                    oFieldElement = FindField(enFieldDefinition)
                    strValue = strValue & pstrDelimiter & oFieldElement.FieldDefinition.ToString
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception
        End Try
        Return strValue
    End Function
    ''' <summary>
    ''' Used to output the data in the order defined by the format
    ''' </summary>
    ''' <param name="pstrDelimiter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function asDelimitedTransaction(ByVal pstrDelimiter) As String
        Dim oFieldElement As clsATransactionElement
        Dim enFieldDefinition As clsFieldComponent.FieldDefinitions = clsFieldComponent.FieldDefinitions.NotDefined
        Dim strValue As String = ""
        Dim nFieldCount As Integer = 0

        ' Set before any work, so IsEmpty reads False after this call even when nothing was
        ' written.
        _bTransactionIsEmpty = False

        Try
            For Each enFieldDefinition In _lstTransactionLayout
                Try
                    ' Elements are expected in layout order. When the element at the running
                    ' position matches, it is used directly; otherwise FindField searches the
                    ' whole list. A field with no element throws on Value and is skipped, and the
                    ' position does not advance.
                    If enFieldDefinition = TransactionElements(nFieldCount).FieldDefinition Then
                        oFieldElement = TransactionElements(nFieldCount)
                    Else
                        oFieldElement = FindField(enFieldDefinition)
                    End If

                    If strValue.Length = 0 Then
                        strValue = oFieldElement.Value
                    Else
                        strValue = strValue + pstrDelimiter + oFieldElement.Value
                    End If

                    nFieldCount = nFieldCount + 1
                Catch ex As Exception
                End Try
            Next
            strValue = strValue + pstrDelimiter
        Catch ex As Exception
        End Try
        Return strValue
    End Function
    ''' <summary>
    ''' Deletes all elements in the transaction from the temporary database
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function _deleteTransactions() As Boolean
        Dim bResults As Boolean = False
        Dim oQuery As New clsQuery
        Dim strSQLDeleteTransactions As String = "Delete From Transactions Where TransactionKey = @TransactionKey"
        Dim strSQLDeleteTransactionElements As String = "Delete From TransactionElements Where TransactionKey = @TransactionKey"
        Dim parameters As New clsQueryParameters

        Try
            parameters.Clear()
            parameters.ParameterName = "TransactionKey"
            parameters.ParameterDataType = clsQueryParameters.enumParameterDataType.aString
            parameters.ParameterSourceColumnName = "TransactionKey"
            parameters.SetParameterValue(_strTransactionKey)

            oQuery.Delete(strSQLDeleteTransactions, parameters)

            parameters.Clear()
            parameters.ParameterName = "TransactionKey"
            parameters.ParameterDataType = clsQueryParameters.enumParameterDataType.aString
            parameters.ParameterSourceColumnName = "TransactionKey"
            parameters.SetParameterValue(_strTransactionKey)

            oQuery.Delete(strSQLDeleteTransactionElements, parameters)

            bResults = True
        Catch ex As Exception

        End Try
        Return bResults
    End Function

    '-- Used by the screen to maintain the dialog state
    Public Property DialogMode() As clsFieldComponent.FieldActions
        Get
            Return _enDialogMode
        End Get
        Set(ByVal value As clsFieldComponent.FieldActions)
            _enDialogMode = value
        End Set
    End Property

    Public Property DialogResult() As DialogResult
        Get
            Return _dialogResult
        End Get
        Set(ByVal value As DialogResult)
            _dialogResult = value
        End Set
    End Property
    ''' <summary>
    ''' Find a field in the transaction
    ''' </summary>
    ''' <param name="penField"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FindField(ByVal penField As clsFieldComponent.FieldDefinitions) As clsATransactionElement
        Dim oFound As clsATransactionElement = Nothing
        Dim oField As clsATransactionElement = Nothing

        Try
            For Each field As clsATransactionElement In TransactionElements
                If field.FieldDefinition = penField Then
                    oFound = field
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
        Return oFound
    End Function
    Public Property Key() As String
        Get
            Return _strTransactionKey
        End Get
        Set(ByVal value As String)
            _strTransactionKey = value
        End Set
    End Property
    ''' <summary>
    ''' False both when no map list exists and when it is empty.
    ''' </summary>
    Public ReadOnly Property MapToOldFormatDefined() As Boolean
        Get
            Dim bResults As Boolean = False
            If _lstMapTransactionLayout Is Nothing Then
            ElseIf _lstMapTransactionLayout.Count > 0 Then
                bResults = True
            End If
            Return bResults
        End Get
    End Property

    ''' <summary>
    ''' Saves the state of the transaction to the temporary database
    ''' </summary>
    ''' <param name="pstrTransactionKey"></param>
    ''' <param name="pbSaveAsNewTransaction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Save(ByVal pstrTransactionKey As String, Optional ByVal pbSaveAsNewTransaction As Boolean = False) As Boolean
        Dim bResults As Boolean = True
        Dim oQuery As New clsQuery
        Dim oTransactionTable As New clsAReferenceTable("Transactions", "", False)
        Dim oTransactionDataTable As New DataTable
        Dim oTransactionElementTable As New clsAReferenceTable("TransactionElements", "", False)
        Dim oTransactionElementDataTable As New DataTable
        Dim strTransactionKey As String = Key
        Dim nRows As Integer = 0

        oTransactionTable.AddColumn("SavedTransactionKey", 255)
        oTransactionTable.AddColumn("TransactionKey", 255)
        oTransactionTable.AddColumn("AssessmentType", 50)

        oTransactionDataTable.Columns.Add(oTransactionTable.Columns(0).ColumnName, GetType(String)) 'SavedTransactionKey
        oTransactionDataTable.Columns.Add(oTransactionTable.Columns(1).ColumnName, GetType(String)) 'TransactionKey
        oTransactionDataTable.Columns.Add(oTransactionTable.Columns(2).ColumnName, GetType(String)) 'AssessmentType

        ' Saving as new writes the rows under a fresh key and leaves both the existing rows and
        ' the in-memory Key unchanged. Otherwise the existing rows for Key are deleted first, so
        ' saving twice does not duplicate them.
        If pbSaveAsNewTransaction Then
            strTransactionKey = System.Guid.NewGuid.ToString
        Else
            '-- Remove the transactionElements from the database; if that fails, write nothing
            If Not _deleteTransactions() Then Return False
        End If

        oTransactionDataTable.Rows.Add(pstrTransactionKey, strTransactionKey, AssessmentType)
        nRows = oQuery.Insert(oTransactionTable, oTransactionDataTable)

        '-- Only continue if we are able to enter the record
        If nRows > 0 Then
            oTransactionElementTable.AddColumn("TransactionKey", 255)
            oTransactionElementTable.AddColumn("TransactionElementKey", 255)
            oTransactionElementTable.AddColumn("TransactionField", 50)
            oTransactionElementTable.AddColumn("TransactionValue", 255)

            oTransactionElementDataTable.Columns.Add(oTransactionElementTable.Columns(0).ColumnName, GetType(String)) 'TransactionKey
            oTransactionElementDataTable.Columns.Add(oTransactionElementTable.Columns(1).ColumnName, GetType(String)) 'TransactionElementKey 
            oTransactionElementDataTable.Columns.Add(oTransactionElementTable.Columns(2).ColumnName, GetType(String)) 'TransactionField 
            oTransactionElementDataTable.Columns.Add(oTransactionElementTable.Columns(3).ColumnName, GetType(String)) 'TransactionValue

            For Each element As clsATransactionElement In _lstTransactionElements
                oTransactionElementDataTable.Rows.Add(strTransactionKey, element.Key, element.FieldDefinition, element.Value)
                nRows = oQuery.Insert(oTransactionElementTable, oTransactionElementDataTable)
                ' Stops at the first element whose insert reports no rows. Rows already inserted
                ' are not removed.
                If nRows = 0 Then
                    bResults = False
                    Exit For
                End If
            Next
        Else
            bResults = False
        End If


        Return bResults
    End Function

    Public Property TransactionElements() As List(Of clsATransactionElement)
        Get
            Return _lstTransactionElements
        End Get
        Set(ByVal value As List(Of clsATransactionElement))
            ' Replacing the list leaves the layout as it is, so the layout may name fields the new
            ' list lacks.
            _lstTransactionElements = value
        End Set
    End Property

    ''' <summary>
    ''' Used to get the prefered ordering of the fields on the transaction layout
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TransactionLayout() As List(Of clsFieldComponent.FieldDefinitions)
        Get
            Return _lstTransactionLayout
        End Get
        Set(ByVal value As List(Of clsFieldComponent.FieldDefinitions))
            _lstTransactionLayout = value
        End Set
    End Property

    Public ReadOnly Property TransactionMapLayout() As List(Of clsATransactionMap)
        Get
            Return _lstMapTransactionLayout
        End Get
    End Property

End Class
