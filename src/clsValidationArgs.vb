''' <summary>
''' An ordered list of validation argument elements handed to the field Validate methods. Those
''' methods read the elements by position, so the order of Add calls decides which value is item 0,
''' item 1 and so on.
''' </summary>
Public Class clsValidationArgs
    Dim _lstValidationArgElements As New List(Of clsValidationArgElements)

    Public Sub Add(penTransactionElement As clsFieldComponent.FieldDefinitions, pstrValue As String,
                   Optional pbUseForValidation As Boolean = True)
        Try

            Dim oValidationArgElement As clsValidationArgElements = New clsValidationArgElements(penTransactionElement, pstrValue, True, False, False)
            Me._lstValidationArgElements.Add(oValidationArgElement)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Empties the list so the same instance can be reused for another Validate call.
    ''' </summary>
    Public Sub Clear()
        Me._lstValidationArgElements.Clear()
    End Sub
    Public ReadOnly Property ValidationArgElements As List(Of clsValidationArgElements)
        Get
            Return _lstValidationArgElements
        End Get
    End Property
End Class
