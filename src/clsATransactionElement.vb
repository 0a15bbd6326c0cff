''' <summary>
''' Holds one field of a transaction. It stores which field definition it is, its current and
''' default text values, and a validation state that starts as enValid. It also holds a GUID key,
''' made at construction, which Save writes as the element's row key.
''' </summary>
Public Class clsATransactionElement
    Private _guidKey As Guid
    Private _enField As clsFieldComponent.FieldDefinitions
    Private _strValue As String
    Private _strDefaultValue As String = ""
    Private _enElementValidationState As frmTransactionBase.ValidationStates = frmTransactionBase.ValidationStates.enValid
    ''' <summary>
    ''' The field arrives as text and CInt turns it into the enum value, so text that is not a whole
    ''' number throws here. Each new element gets a fresh GUID, which is why Copy yields elements
    ''' with new keys.
    ''' </summary>
    Public Sub New(ByVal pstrField As String, ByVal pstrValue As String, ByVal pstrDefault As String)
        _guidKey = Guid.NewGuid()
        FieldDefinition = CInt(pstrField)
        Value = pstrValue
        _strDefaultValue = pstrDefault
    End Sub
    Public Property DefaultValue() As String
        Get
            Return _strDefaultValue
        End Get
        Set(ByVal value As String)
            _strDefaultValue = value
        End Set
    End Property

    Public Property ElementValidationState() As frmTransactionBase.ValidationStates
        Get
            Return _enElementValidationState
        End Get
        Set(ByVal value As frmTransactionBase.ValidationStates)
            _enElementValidationState = value
        End Set
    End Property

    Public Property FieldDefinition() As clsFieldComponent.FieldDefinitions
        Get
            Return _enField
        End Get
        Set(ByVal value As clsFieldComponent.FieldDefinitions)
            _enField = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only, so the key stays fixed for the element's whole life.
    ''' </summary>
    Public ReadOnly Property Key() As String
        Get
            Return _guidKey.ToString
        End Get
    End Property
    ''' <summary>
    ''' Gives the name of the field definition, not the element's value.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _enField.ToString
    End Function
    Public Property Value() As String
        Get
            Return _strValue
        End Get
        Set(ByVal value As String)
            _strValue = value
        End Set
    End Property
End Class
