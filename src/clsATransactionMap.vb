''' <summary>
''' An immutable record of how one transaction field maps to another: a source field, a target
''' field, a map action, and a replacement value with its own action. The constructor sets all five
''' values and read-only properties return them, so their initial defaults (NotDefined and an empty
''' string) never reach callers. No code here acts on the MapActions values. Callers decide what
''' Map, Skip, KeepValue, ReplaceValue and ManuallyMap mean. NotDefined is numbered 999, apart from
''' the 1 to 5 range of the real actions.
''' </summary>
Public Class clsATransactionMap

  Public Enum MapActions
    Map = 1
    Skip = 2
    KeepValue = 3
    ReplaceValue = 4
    ManuallyMap = 5
    NotDefined = 999
  End Enum

  Private _oTransactionType As clsFieldComponent.FieldDefinitions = clsFieldComponent.FieldDefinitions.NotDefined
  Private _oMappedTransactionType As clsFieldComponent.FieldDefinitions = clsFieldComponent.FieldDefinitions.NotDefined
  Private _oMapAction As MapActions = MapActions.NotDefined
  Private _oReplaceValueAction As MapActions = MapActions.NotDefined
  Private _strReplaceValue As String = ""
  Public Sub New(ByVal pTransactionType As clsFieldComponent.FieldDefinitions,
                 ByVal pMappedTransactionType As clsFieldComponent.FieldDefinitions,
                 ByVal pMapAction As MapActions,
                 ByVal pstrReplaceValue As String,
                 ByVal pReplaceValueAction As MapActions)
    _oTransactionType = pTransactionType
    _oMappedTransactionType = pMappedTransactionType
    _oMapAction = pMapAction
    _oReplaceValueAction = pReplaceValueAction
    _strReplaceValue = pstrReplaceValue
  End Sub
  Public ReadOnly Property TransactionType As clsFieldComponent.FieldDefinitions
    Get
      Return _oTransactionType
    End Get
  End Property
  Public ReadOnly Property MappedTransactionType As clsFieldComponent.FieldDefinitions
    Get
      Return _oMappedTransactionType
    End Get
  End Property
  Public ReadOnly Property MapAction As MapActions
    Get
      Return _oMapAction
    End Get
  End Property
  Public ReadOnly Property ReplacementAction As MapActions
    Get
      Return _oReplaceValueAction
    End Get
  End Property
  Public ReadOnly Property ReplacementValue As String
    Get
      Return _strReplaceValue
    End Get
  End Property

End Class
