''' <summary>
''' A dropdown list item that holds up to four key strings and a display text. It also has a
''' separate ordered list of values that is filled only through Add.
''' </summary>
Public Class clsListValueText
    Dim _strValue1 As String = ""
    Dim _strValue2 As String = ""
    Dim _strValue3 As String = ""
    Dim _strValue4 As String = ""
    ''' <summary>
    ''' This list is independent of Value1 to Value4, and the constructors never fill it.
    ''' </summary>
    Dim _lstValues As List(Of String) = New List(Of String)()
    Dim _strDisplayText As String = ""

    ''' <summary>
    ''' Support for single valued key,display text dropdowns
    ''' </summary>
    ''' <param name="pstrValue1">string representing the code or value</param>
    ''' <param name="pstrDisplayText">string representing the longer field explanation</param>
    Sub New(ByVal pstrValue1 As String, ByVal pstrDisplayText As String)

        ' The keys the chosen constructor does not set stay at "".
        _strValue1 = pstrValue1
        _strValue2 = ""
        _strDisplayText = pstrDisplayText

    End Sub

    ''' <summary>
    ''' Support for compound keeys dropdowns like POC that underlies the MonitorID
    ''' </summary>
    ''' <param name="pstrValue1">string representing usually the lower ordered compound key</param>
    ''' <param name="pstrValue2">string representing the higher order key</param>
    ''' <param name="pstrDisplayText">string value text that can represent  more than just the 2 key values</param>
    Sub New(ByVal pstrValue1 As String, ByVal pstrValue2 As String, ByVal pstrDisplayText As String)

        _strValue1 = pstrValue1
        _strValue2 = pstrValue2
        _strDisplayText = pstrDisplayText

    End Sub

    ''' <summary>
    ''' Support for 3 key combination dropdowns such as pollutant standard drops
    ''' </summary>
    ''' <param name="pstrValue1">string representing the basic pollutant code</param>
    ''' <param name="pstrValue2">string representing something like NAAQS type</param>
    ''' <param name="pstrValue3">some other identifer for this selection</param>
    ''' <param name="pstrDisplayText">text displayed in the drop down list item</param>
    Sub New(ByVal pstrValue1 As String, ByVal pstrValue2 As String, ByVal pstrValue3 As String, ByVal pstrDisplayText As String)

        _strValue1 = pstrValue1
        _strValue2 = pstrValue2
        _strValue3 = pstrValue3
        _strDisplayText = pstrDisplayText

    End Sub

    ''' <summary>
    ''' Support for 4 key combination dropdowns
    ''' </summary>
    ''' <param name="pstrValue1">string representing the basic pollutant code</param>
    ''' <param name="pstrValue2">string representing something like NAAQS type</param>
    ''' <param name="pstrValue3">some other identifer for this selection</param>
    ''' <param name="pstrValue4">a fourth identifer for this selection</param>
    ''' <param name="pstrDisplayText">text displayed in the drop down list item</param>
    Sub New(ByVal pstrValue1 As String, ByVal pstrValue2 As String,
            ByVal pstrValue3 As String, ByVal pstrValue4 As String,
            ByVal pstrDisplayText As String)

        _strValue1 = pstrValue1
        _strValue2 = pstrValue2
        _strValue3 = pstrValue3
        _strValue4 = pstrValue4
        _strDisplayText = pstrDisplayText

    End Sub

    ''' <summary>
    ''' Add osprey values to this id value list
    ''' Note the order in which these are added must match
    ''' the expected order of the value returned on the call to the 
    ''' Value(x) function
    ''' </summary>
    ''' <param name="pstrValue"></param>
    Public Sub Add(ByVal pstrValue As String)

        ' Values keep the order they were added in, and duplicates are allowed. Value(n) returns
        ' the nth value added, counting from zero.
        _lstValues.Add(pstrValue)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _lstValues.Count
        End Get
    End Property

    ''' <summary>
    ''' return a member of the id value list
    ''' </summary>
    ''' <param name="pnIndex"></param>
    ''' <returns></returns>
    Public Function Value(ByVal pnIndex As Integer) As String

        Dim strValue As String = ""

        Try
            ' An index at or beyond Count returns "". A negative index makes List.Item throw,
            ' which is caught and also returns "". A bad index therefore never reaches the caller
            ' as an exception.
            If pnIndex < Count Then
                strValue = _lstValues.Item(pnIndex)
            End If

        Catch ex As Exception

        End Try


        Return strValue

    End Function

    ''' <summary>
    ''' Direct way to set just the value1 of this value tpe pair id
    ''' </summary>
    ''' <returns></returns>
    Public Property Value1 As String
        Get
            Return _strValue1
        End Get
        Set(value As String)
            _strValue1 = value
        End Set
    End Property

    ''' <summary>
    ''' Direct way to set just the 2nd value of this value tpe pair id
    ''' </summary>
    ''' <returns></returns>
    Public Property Value2 As String
        Get
            Return _strValue2
        End Get
        Set(value As String)
            _strValue2 = value
        End Set
    End Property

    ''' <summary>
    ''' Direct way to set just the 3 value of this value tpe pair id
    ''' </summary>
    ''' <returns></returns>
    Public Property Value3 As String
        Get
            Return _strValue3
        End Get
        Set(value As String)
            _strValue3 = value
        End Set
    End Property

    ''' <summary>
    ''' Direct way to set just the 4 value of this value tpe pair id
    ''' </summary>
    ''' <returns></returns>
    Public Property Value4 As String
        Get
            Return _strValue4
        End Get
        Set(value As String)
            _strValue4 = value
        End Set
    End Property

    ''' <summary>
    ''' Set or get the text value of the listvalue object
    ''' </summary>
    ''' <returns></returns>
    Public Property Text As String
        Get
            Return _strDisplayText
        End Get
        Set(value As String)
            _strDisplayText = value
        End Set
    End Property

    ''' <summary>
    ''' Windows Forms list controls show items through ToString, so the display text is what the
    ''' user sees, not the keys.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _strDisplayText
    End Function

End Class
