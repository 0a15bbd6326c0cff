' Describes one query parameter: its name, length, source column, declared type, and a value kept
' in a separate field for each type. The declared type can be set by the constructors, by
' SetParameterValue or by ParameterDataType. It decides both which field GetParameterValue turns
' into text and which DbType ParameterDataTypeAsDbType reports. SetParameterValue keeps the two in
' step by retyping as it stores, while the typed constructors store the value and the type
' argument independently.
Option Explicit On

Public Class clsQueryParameters

    ''' <summary>
    ''' Undefined and aObject have no DbType mapping of their own; Undefined makes GetParameterValue
    ''' return an empty string.
    ''' </summary>
    Public Enum enumParameterDataType
        aString
        aInteger
        aBoolean
        aDate
        aObject
        Undefined = 9999
    End Enum

    Public Sub New()

    End Sub


    ''' <summary>
    ''' The name comes from the wrapped value's Key, and its Value is kept as the aObject value.
    ''' </summary>
    Public Sub New(ByVal poQueryParameterValue As clsQueryParameterValue)
        ' The wrapper is kept as well, but GetParameterValue in this class reads only the copied
        ' Value.
        _strParameterName = poQueryParameterValue.Key
        _oQueryParameterValue = poQueryParameterValue
        _objValue = poQueryParameterValue.Value
        _dtParameterENUM = enumParameterDataType.aObject
    End Sub
    Public Sub New(ByVal pstrParameterName As String,
                   ByVal pdtParameterDataType As enumParameterDataType,
                   ByVal pnParameterLength As Integer,
                   Optional ByVal pstrSourceColumnname As String = "",
                   Optional ByVal pstrValue As String = "" _
                   )
        ' The type argument is stored as given, not derived from pstrValue, here and in each typed
        ' constructor below. With aInteger here, GetParameterValue would read the untouched
        ' integer field and yield "0", not the passed text.
        _strParameterName = pstrParameterName
        _nParameterLength = pnParameterLength
        _strSourceColumnName = pstrSourceColumnname
        _dtParameterENUM = pdtParameterDataType
        _strValue = pstrValue

    End Sub
    Public Sub New(ByVal pstrParameterName As String,
                  ByVal pdtParameterDataType As enumParameterDataType,
                  ByVal pnParameterLength As Integer,
                  Optional ByVal pstrSourceColumnname As String = "",
                  Optional ByVal pnValue As Integer = 0 _
                  )
        _strParameterName = pstrParameterName
        _nParameterLength = pnParameterLength
        _strSourceColumnName = pstrSourceColumnname
        _dtParameterENUM = pdtParameterDataType
        _nValue = pnValue

    End Sub
    Public Sub New(ByVal pstrParameterName As String,
                 ByVal pdtParameterDataType As enumParameterDataType,
                 ByVal pnParameterLength As Integer,
                 Optional ByVal pstrSourceColumnname As String = "",
                 Optional ByVal pbValue As Boolean = False _
                 )
        _strParameterName = pstrParameterName
        _nParameterLength = pnParameterLength
        _strSourceColumnName = pstrSourceColumnname
        _dtParameterENUM = pdtParameterDataType
        _bValue = pbValue

    End Sub
    Public Sub New(ByVal pstrParameterName As String,
                ByVal pdtParameterDataType As enumParameterDataType,
                ByVal pnParameterLength As Integer,
                Optional ByVal pstrSourceColumnname As String = "",
                Optional ByVal pdtValue As Date = Nothing _
                )
        _strParameterName = pstrParameterName
        _nParameterLength = pnParameterLength
        _strSourceColumnName = pstrSourceColumnname
        _dtParameterENUM = pdtParameterDataType
        _dtValue = pdtValue
    End Sub

    ''' <summary>
    ''' Stored values and the retained wrapper are left in place; because the type becomes aString,
    ''' GetParameterValue afterwards returns whatever _strValue still holds.
    ''' </summary>
    Public Sub Clear()
        ParameterName = ""
        ParameterLength = 0
        ParameterDataType = enumParameterDataType.aString
        ParameterSourceColumnName = ""
    End Sub

    Private _strParameterName As String = ""
    Private _dtParameterDbType As System.Data.DbType
    ''' <summary>
    ''' Typed Object, so assignments are converted to String by late binding. ParameterLength and
    ''' ParameterSourceColumnName work the same way, and a non-numeric length throws on set.
    ''' </summary>
    Public Property ParameterName() As Object
        Get
            Return _strParameterName
        End Get
        Set(value As Object)
            _strParameterName = value
        End Set
    End Property
    Private _dtParameterENUM As enumParameterDataType
    Public Property ParameterDataType() As enumParameterDataType
        Get
            Return _dtParameterENUM
        End Get
        Set(value As enumParameterDataType)
            _dtParameterENUM = value
        End Set
    End Property
    Public ReadOnly Property ParameterDataTypeAsDbType() As System.Data.DbType
        Get

            Dim db As System.Data.DbType = System.Data.DbType.AnsiString
            ' aObject and Undefined fall through to the AnsiString default, the same result as
            ' aString.
            Select Case _dtParameterENUM
                Case enumParameterDataType.aDate
                    db = DbType.Date
                Case enumParameterDataType.aInteger
                    db = DbType.Int32
                Case enumParameterDataType.aString
                    db = DbType.AnsiString
                Case enumParameterDataType.aBoolean
                    db = DbType.Boolean

            End Select
            Return db
        End Get
    End Property
    Private _nParameterLength As Integer = 0
    Public Property ParameterLength() As Object
        Get
            Return _nParameterLength
        End Get
        Set(value As Object)
            _nParameterLength = value
        End Set
    End Property
    Private _strSourceColumnName As String = ""
    Public Property ParameterSourceColumnName() As Object
        Get
            Return _strSourceColumnName
        End Get
        Set(value As Object)
            _strSourceColumnName = value
        End Set
    End Property
    Private _oQueryParameterValue As clsQueryParameterValue
    Private _strValue As String = ""
    Private _nValue As Integer
    Private _bValue As Boolean
    Private _dtValue As Date
    Private _objValue As Object

    ''' <summary>
    ''' Each overload writes only its own field and switches the declared type, so the most recent
    ''' call decides what GetParameterValue returns; earlier values remain stored.
    ''' </summary>
    Public Sub SetParameterValue(ByVal pbValue As Boolean)
        _bValue = pbValue
        _dtParameterENUM = enumParameterDataType.aBoolean
    End Sub
    Public Sub SetParameterValue(ByVal pdtValue As Date)
        _dtValue = pdtValue
        _dtParameterENUM = enumParameterDataType.aDate
    End Sub
    Public Sub SetParameterValue(ByVal pnValue As Integer)
        _nValue = pnValue
        _dtParameterENUM = enumParameterDataType.aInteger
    End Sub
    Public Sub SetParameterValue(ByVal poValue As Object)
        _objValue = poValue
        _dtParameterENUM = enumParameterDataType.aObject
    End Sub
    Public Sub SetParameterValue(ByVal pstrValue As String)
        _strValue = pstrValue
        _dtParameterENUM = enumParameterDataType.aString
    End Sub

    Public Function GetParameterValue() As String

        Dim strValue As String = ""
        Select Case Me._dtParameterENUM
            Case enumParameterDataType.aBoolean
                strValue = _bValue.ToString()
            Case enumParameterDataType.aDate
                ' Formats with the current thread culture; after clsDate has run on this thread,
                ' that is the yyyy-MM-dd short pattern.
                strValue = _dtValue.ToShortDateString()
            Case enumParameterDataType.aInteger
                strValue = _nValue.ToString()
            Case enumParameterDataType.aObject
                ' Throws NullReferenceException when the stored object is Nothing.
                strValue = _objValue.ToString()
            Case enumParameterDataType.aString
                strValue = _strValue
            Case Else
                strValue = ""
        End Select
        Return strValue
    End Function

End Class
