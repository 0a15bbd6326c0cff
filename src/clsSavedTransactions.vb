''' <summary>
''' Holds the key and description of a saved transaction. Both start empty, and the two-argument
''' constructor sets them through the properties. ToString returns the description, so a list
''' control that shows items by ToString displays the description while the key stays with the item.
''' </summary>
Public Class clsSavedTransactions

#Region "Class Level Variables"
    Private _strTransactionKey As String = ""
    Private _strTransactionDesc As String = ""

#End Region
#Region "Constructors"
    Sub New()

    End Sub
    Sub New(ByVal pstrTransactionKey As String, ByVal pstrTransactionDesc As String)
        Key = pstrTransactionKey
        Description = pstrTransactionDesc
    End Sub

#End Region

    Property Key() As String
        Get
            Return _strTransactionKey
        End Get
        Set(ByVal value As String)
            _strTransactionKey = value
        End Set
    End Property

    Property Description() As String
        Get
            Return _strTransactionDesc
        End Get
        Set(ByVal value As String)
            _strTransactionDesc = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Me.Description
    End Function
End Class
