''' <summary>
''' A table of the local database, with the name of the file on the update site that fills it, the
''' state of its update and its column layout. The statements it builds bind each column as "@"
''' plus the column name.
''' </summary>
Public Class clsAReferenceTable
    Private _strTableName As String = ""
    Private _strDownloadName As String = ""
    Private _strDisplayName As String = ""
    Private _dtLastUpdated As Date = Nothing
    Private _lCheckSum As ULong = 0
    Private _bUpdateAvailable As Boolean = False
    Private _lstColumns As New List(Of clsAReferenceTableLayout)

    ''' <summary>
    ''' DownloadName is "" for a table that is not downloaded. DisplayName starts as the table name.
    ''' </summary>
    Public Sub New(ByVal pstrTableName As String, ByVal pstrDownloadName As String, ByVal pbUpdateAvailable As Boolean)
        _strTableName = pstrTableName
        _strDownloadName = pstrDownloadName
        _strDisplayName = pstrTableName
        _bUpdateAvailable = pbUpdateAvailable
    End Sub

    Public ReadOnly Property TableName As String
        Get
            Return _strTableName
        End Get
    End Property

    Public ReadOnly Property DownloadName As String
        Get
            Return _strDownloadName
        End Get
    End Property

    Public Property DisplayName As String
        Get
            Return _strDisplayName
        End Get
        Set(value As String)
            _strDisplayName = value
        End Set
    End Property

    Public Property LastUpdated As Date
        Get
            Return _dtLastUpdated
        End Get
        Set(value As Date)
            _dtLastUpdated = value
        End Set
    End Property

    ''' <summary>
    ''' The line count of the table's file, date line included, as the update site's index gives it.
    ''' </summary>
    Public Property CheckSum As ULong
        Get
            Return _lCheckSum
        End Get
        Set(value As ULong)
            _lCheckSum = value
        End Set
    End Property

    Public Function CheckSumIsValid(ByVal plLineCount As ULong) As Boolean
        Return plLineCount = _lCheckSum
    End Function

    Public Property UpdateAvailable As Boolean
        Get
            Return _bUpdateAvailable
        End Get
        Set(value As Boolean)
            _bUpdateAvailable = value
        End Set
    End Property

    ''' <summary>
    ''' Appends a text column; the order of the calls is the order of the columns.
    ''' </summary>
    Public Sub AddColumn(ByVal pstrColumnName As String, ByVal pnColumnLength As Integer)
        _lstColumns.Add(New clsAReferenceTableLayout(pstrColumnName, pnColumnLength))
    End Sub

    Public ReadOnly Property Columns As List(Of clsAReferenceTableLayout)
        Get
            Return _lstColumns
        End Get
    End Property

    Public ReadOnly Property InsertStatementAsParameters As String
        Get
            Dim lstNames = _lstColumns.Select(Function(c) c.ColumnName)
            Return "Insert Into " & _strTableName & " (" & String.Join(", ", lstNames) & ") Values (" &
                   String.Join(", ", lstNames.Select(Function(n) "@" & n)) & ")"
        End Get
    End Property

    ''' <summary>
    ''' Has no Where clause: clsQuery appends its own.
    ''' </summary>
    Public ReadOnly Property UpdateStatementAsParameters As String
        Get
            Return "Update " & _strTableName & " Set " & String.Join(", ", _lstColumns.Select(Function(c) c.ColumnName & " = @" & c.ColumnName))
        End Get
    End Property

    Public ReadOnly Property DeleteStatement As String
        Get
            Return "Delete From " & _strTableName
        End Get
    End Property
End Class
