''' <summary>
''' An immutable pairing of a field definition with an array position. The constructor sets both
''' values once, and read-only properties expose them.
''' </summary>
Public Class clsATransactionField

  Private _enFieldDefinition As clsFieldComponent.FieldDefinitions
  Private _nArrayPosition As Integer = -1
  Public Sub New(ByVal penFieldDefinition As clsFieldComponent.FieldDefinitions,
                 ByVal pnArrayPosition As Integer)

    _enFieldDefinition = penFieldDefinition
    _nArrayPosition = pnArrayPosition

  End Sub
  Public ReadOnly Property FieldDefinition _
  As clsFieldComponent.FieldDefinitions
    Get
      Return _enFieldDefinition
    End Get
  End Property
  Public ReadOnly Property ArrayPosition As Integer
    Get
      Return _nArrayPosition
    End Get
  End Property

End Class
