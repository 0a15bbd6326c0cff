''' <summary>
''' Pairs a field definition with a string value and three flags, all fixed in the constructor and
''' exposed read-only. ToString returns the raw value, which is how the field Validate methods read
''' each argument by position.
''' </summary>
Public Class clsValidationArgElements
    Private _enTransactionElement As clsFieldComponent.FieldDefinitions
    Private _strValue As String = ""
    ''' <summary>
    ''' These defaults match the constructor's optional parameters: used for validation, not limited
    ''' and not excluded.
    ''' </summary>
    Private _bUseForValidation As Boolean = True
    Private _bLimitToValue As Boolean = False
    Private _bExcludeToValue As Boolean = False

    Public Sub New(penTransactionElement As clsFieldComponent.FieldDefinitions, pstrValue As String,
                   Optional pbUseForValidation As Boolean = True,
                   Optional pbLimitToValue As Boolean = False,
                   Optional pbExcludeToValue As Boolean = False)
        Me._enTransactionElement = penTransactionElement
        Me._strValue = pstrValue
        Me._bUseForValidation = pbUseForValidation
        Me._bLimitToValue = pbLimitToValue
        Me._bExcludeToValue = pbExcludeToValue
    End Sub
    Public ReadOnly Property TransactionElement As clsFieldComponent.FieldDefinitions
        Get
            Return _enTransactionElement
        End Get
    End Property

    ''' <summary>
    ''' Overridden so that callers can read the value with Item(n).ToString without needing a
    ''' separate property.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _strValue
    End Function

    Public ReadOnly Property LimitToValue As Boolean
        Get
            Return _bLimitToValue
        End Get
    End Property
    Public ReadOnly Property ExcludeToValue As Boolean
        Get
            Return _bExcludeToValue
        End Get
    End Property
    Public ReadOnly Property UseForValidation As Boolean
        Get
            Return _bUseForValidation
        End Get
    End Property
End Class
