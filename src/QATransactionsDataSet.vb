''' <summary>
''' The data set that frmManageSavedTransactions' designer creates. The form fills its grid from
''' clsQuery, so this data set holds no tables of its own.
''' </summary>
Public Class QATransactionsDataSet
    Inherits DataSet
End Class
