' Converts dates to and from a fixed year/month/day text form with slashes and zero padding. The
' AsDate overloads and the Date-based AsString overloads first reset the thread culture through
' _initialize, so short date formatting and DateTime.Parse follow a known pattern. String paths
' end in _makeDateString, which strips separators, reads year, month and day at fixed positions
' and rejoins them padded by _zeroFill. A failed parse gives today's date, and text too short to
' split gives today's parts.
Option Explicit On
Public Class clsDate
    Public Sub New()
        _initialize()
    End Sub

    ''' <summary>
    ''' Clones the culture because the thread's live culture is normally read-only; only the short
    ''' date pattern and the date separator are changed.
    ''' </summary>
    Private Shared Sub _initialize()
        ' Initialize the thread input/output culture:
        Dim oci As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture.Clone()
        oci.DateTimeFormat.ShortDatePattern = "yyyy-MM-dd"
        oci.DateTimeFormat.DateSeparator = "/"
        ' From here on, every format and parse on this thread uses the changed culture, including
        ' code outside this class.
        System.Threading.Thread.CurrentThread.CurrentCulture = oci
    End Sub

    Public Shared Function AsDate() As Date
        _initialize()

        Dim strToday As String = DateTime.Today.ToShortDateString()
        Dim strDate As String = _makeDateString(strToday)
        Try
            AsDate = DateTime.Parse(strDate)
        Catch ex As Exception
            AsDate = DateTime.Today
        End Try
    End Function
    Public Shared Function AsDate(ByVal pdt As Date) As Date
        _initialize()

        ' Only the date part of pdt survives, and a parse failure returns today rather than pdt.
        Dim strDate As String = _makeDateString(pdt.ToShortDateString)
        Try
            AsDate = DateTime.Parse(strDate)
        Catch ex As Exception
            AsDate = DateTime.Today
        End Try
    End Function
    Public Shared Function AsDate(ByVal pstrDate As String) As Date
        _initialize()
        Try
            AsDate = DateTime.Parse(pstrDate)
        Catch ex As Exception
            AsDate = DateTime.Today
        End Try
    End Function
    Public Shared Function AsString() As String
        _initialize()

        AsString = _makeDateString(DateTime.Today.ToShortDateString())
    End Function
    Public Shared Function AsString(ByVal pdt As Date) As String
        _initialize()

        AsString = _makeDateString(pdt.ToShortDateString())
    End Function
    Public Shared Function AsString(ByVal pstrDate As String, Optional ByVal pstrDefault As String = "") As String
        Dim strYear As String = ""
        Dim strMonth As String = ""
        Dim strDay As String = ""
        Try
            strYear = pstrDate.Substring(0, 4)
            strMonth = pstrDate.Substring(4, 2)
            strDay = pstrDate.Substring(6, 2)
        Catch ex As Exception
            ' A non-empty input shorter than eight characters becomes pstrDefault; an empty input
            ' stays empty, and _makeDateString turns either empty result into today.
            If pstrDate.Length > 0 Then pstrDate = pstrDefault
        End Try
        AsString = _makeDateString(pstrDate)
    End Function
    Public Shared Function AsString(ByVal pstrYear, ByVal pstrMonth, ByVal pstrDay) As String
        AsString = _makeDateString(_zeroFill(pstrYear, 4) & "/" & _zeroFill(pstrMonth, 2) & "/" & _zeroFill(pstrDay, 2))
    End Function
    Private Shared Function _makeDateString(ByVal pstrDate As String) As String
        Dim strDate As String = ""
        Dim strYear As String = ""
        Dim strMonth As String = ""
        Dim strDay As String = ""
        ' Make sure the date string does not contain common separators like "/", "\", "-", "."
        Try
            strDate = pstrDate
            strDate = strDate.Replace("/", "")
            strDate = strDate.Replace("\", "")
            strDate = strDate.Replace("-", "")
            strDate = strDate.Replace(".", "")
        Catch ex As Exception

        End Try
        Try
            ' After stripping, characters one to four are the year, five and six the month, and
            ' seven and eight the day; anything past the eighth, such as a time, is ignored.
            strYear = strDate.Substring(0, 4)
            strMonth = strDate.Substring(4, 2)
            strDay = strDate.Substring(6, 2)
        Catch ex As Exception
            ' Fewer than eight stripped characters, or Nothing input, replaces all three parts
            ' with today's, even when the year alone could be read.
            strYear = DateTime.Today.Year.ToString()
            strMonth = DateTime.Today.Month.ToString()
            strDay = DateTime.Today.Day.ToString()
        End Try


        strDate = _zeroFill(strYear, 4) & "/" & _zeroFill(strMonth, 2) & "/" & _zeroFill(strDay, 2)
        Return strDate
    End Function
    Private Shared Function _zeroFill(ByVal pstr As String, ByVal pnLength As Integer) As String
        Dim strZeroFill = ""
        For n = 0 To pnLength - 1
            strZeroFill &= "0"
        Next
        Try
            If (pstr.Length < pnLength) Then
                ' Prefixes only the missing zeros, so "7" at width 2 gives "07"; input already at
                ' or over the width is returned unchanged.
                strZeroFill = strZeroFill.Substring(0, pnLength - pstr.Length) & pstr
            Else
                strZeroFill = pstr
            End If

        Catch ex As Exception
            strZeroFill = pstr
        End Try
        Return strZeroFill
    End Function
End Class
