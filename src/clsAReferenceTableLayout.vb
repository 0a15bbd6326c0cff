''' <summary>
''' One column of a clsAReferenceTable: its name and its length, as clsQuery binds them to the "@"
''' parameter of the same name. Every column is held as text, which the database converts where
''' its own column type asks for a number.
''' </summary>
Public Class clsAReferenceTableLayout
    Private _strColumnName As String = ""
    Private _nColumnLength As Integer = 0

    Public Sub New(ByVal pstrColumnName As String, ByVal pnColumnLength As Integer)
        _strColumnName = pstrColumnName
        _nColumnLength = pnColumnLength
    End Sub

    Public ReadOnly Property ColumnName As String
        Get
            Return _strColumnName
        End Get
    End Property

    Public ReadOnly Property ColumnDataType As DbType
        Get
            Return DbType.String
        End Get
    End Property

    Public ReadOnly Property ColumnLength As Integer
        Get
            Return _nColumnLength
        End Get
    End Property

    Public ReadOnly Property ColumnDataTypeAsSystemType As Type
        Get
            Return GetType(String)
        End Get
    End Property
End Class
