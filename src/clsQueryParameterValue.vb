' Pairs a key with one value of string, integer, Boolean or date type, boxed as Object. The value
' is set through a constructor or through KeyValue, which has no Boolean overload. It is read back
' either raw through Value or through conversion helpers that never throw and return a fixed
' fallback on failure.
Option Explicit On

Public Class clsQueryParameterValue


    Private _strKey As String
    Private _objValue As Object


    Public Sub New()

    End Sub
    Public Sub New(ByVal pstrKey As String, ByVal pstrValue As String)
        _strKey = pstrKey
        _objValue = pstrValue
    End Sub
    Public Sub New(ByVal pstrKey As String, ByVal pnValue As Integer)
        _strKey = pstrKey
        _objValue = pnValue
    End Sub
    Public Sub New(ByVal pstrKey As String, ByVal pbValue As Boolean)

        _strKey = pstrKey
        _objValue = pbValue
    End Sub
    Public Sub New(ByVal pstrKey As String, ByVal pdtValue As Date)
        _strKey = pstrKey
        _objValue = pdtValue
    End Sub
    Public Sub KeyValue(ByVal pstrKey As String, ByVal pstrValue As String)
        _strKey = pstrKey
        _objValue = pstrValue
    End Sub
    Public Sub KeyValue(ByVal pstrKey As String, ByVal pnValue As Integer)
        _strKey = pstrKey
        _objValue = pnValue
    End Sub
    Public Sub KeyValue(ByVal pstrKey As String, ByVal pdtValue As Date)
        _strKey = pstrKey
        _objValue = pdtValue
    End Sub

    Public ReadOnly Property Key() As String
        Get
            Return _strKey
        End Get
    End Property

    Public ReadOnly Property Value() As Object
        Get
            Return _objValue
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim strValue As String
        Try
            strValue = CStr(_objValue)
        Catch ex As Exception
            strValue = ""
        End Try
        Return strValue
    End Function

    Public Function ToInteger() As Integer
        Dim nValue As Integer
        Try
            ' CInt rounds, accepts numeric text such as "12" and turns Nothing into 0; text like
            ' "abc" returns -99999, which a caller cannot tell apart from a stored -99999.
            nValue = CInt(_objValue)
        Catch ex As Exception
            nValue = -99999
        End Try
        Return nValue
    End Function

    Public Function ToBoolean() As Boolean
        Dim bValue As Boolean
        Try
            ' Numeric text converts by value, so "0" is False and "1" is True; unconvertible text
            ' returns False.
            bValue = CBool(_objValue)
        Catch ex As Exception
            bValue = False
        End Try
        Return bValue
    End Function

    Public Function ToDate() As Date
        Dim dtValue As Date
        Try
            ' A failed conversion returns Now, current time included, so failures look like valid
            ' dates.
            dtValue = CDate(_objValue)
        Catch ex As Exception
            dtValue = Now
        End Try
        Return dtValue
    End Function
End Class
