''' <summary>
''' Issues structure used to store and retrieve copy of issues to and from SQLite/XML and for interaction
''' when review and processing issues.
''' </summary>
Public Class clsIssues

    ''' <summary>
    ''' Every string field starts as "", so a fresh instance reads back empty strings rather than
    ''' Nothing. IssueID starts at -1 until it is assigned.
    ''' </summary>
    Private _nIssueID As Integer = -1
    ''' <summary>
    ''' Issue ID used match for the issue in an XML file (QA Review file)
    ''' </summary>
    Public Property IssueID() As Integer
        Get
            Return _nIssueID
        End Get
        Set(value As Integer)
            _nIssueID = value
        End Set
    End Property
    Private _strIssue As String = ""
    ''' <summary>
    ''' Issue encompassed Issue and Elemental Number
    ''' </summary>
    Public Property Issue() As String
        Get
            Return _strIssue
        End Get
        Set(value As String)
            _strIssue = value
        End Set
    End Property
    Private _strDescription As String = ""
    ''' <summary>
    ''' Detail of the issue
    ''' </summary>
    Public Property Description() As String
        Get
            Return _strDescription
        End Get
        Set(value As String)
            _strDescription = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as text rather than Date. No format is enforced here, so callers decide how the value
    ''' is written and read.
    ''' </summary>
    Private _strFoundDate As String = ""
    ''' <summary>
    ''' Date reviewer(s) discovered the issue
    ''' </summary>
    Public Property FoundDate() As String
        Get
            Return _strFoundDate
        End Get
        Set(value As String)
            _strFoundDate = value
        End Set
    End Property
    Private _strStatus As String = ""
    ''' <summary>
    ''' Current status of the issue
    ''' </summary>
    Public Property Status() As Object
        Get
            Return _strStatus
        End Get
        Set(ByVal value As Object)
            _strStatus = value
        End Set
    End Property
    Private _strVersionDiscoveredIn As String = ""
    ''' <summary>
    ''' Version under which the reported was noted to 
    ''' have the issue
    ''' </summary>
    Public Property VersionDiscoveredIn() As String
        Get
            Return _strVersionDiscoveredIn
        End Get
        Set(value As String)
            _strVersionDiscoveredIn = value
        End Set
    End Property
    Private _strVersionCorrectedIn As String = ""
    Public Property VersionCorrectedIn() As String
        Get
            Return _strVersionCorrectedIn
        End Get
        Set(value As String)
            _strVersionCorrectedIn = value
        End Set
    End Property
    Private _strRemedyTicket As String = ""
    Public Property RemedyTicket() As String
        Get
            Return _strRemedyTicket
        End Get
        Set(value As String)
            _strRemedyTicket = value
        End Set
    End Property
    Private _strAnalysisComment As String = ""
    Public Property AnalysisComment() As String
        Get
            Return _strAnalysisComment
        End Get
        Set(value As String)
            _strAnalysisComment = value
        End Set
    End Property
    Private _strLevelOfDifficulty As String = ""
    Public Property LevelOfDifficulty() As String
        Get
            Return _strLevelOfDifficulty
        End Get
        Set(value As String)
            _strLevelOfDifficulty = value
        End Set
    End Property
End Class
