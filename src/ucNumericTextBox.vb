''' <summary>
''' Numeric entry control that keeps the sign apart from the digits: the text box txb holds only the
''' unsigned number and the label lblPositive holds the sign. Key filtering sends typed "+" and "-"
''' to the label, and Text, AsDouble, AsInteger and ToString recombine the two parts. The
''' constructor records the design-time widths so that the Width setter can stretch the text box by
''' the same amount the control grows. TextChanged and TextLeave from txb are forwarded only once
''' Load has attached their handlers.
''' </summary>
Public Class ucNumericTextBox

    ''' <summary>
    ''' When True the decimal point is left out of the allowed keys, so only whole numbers can be
    ''' typed.
    ''' </summary>
    Private _bIntegerOnly As Boolean = False

    Private _nDefaultControlWidth As Integer = -1
    Private _nDefaultTextBoxWidth As Integer = -1

    ''' <summary>
    ''' The widths are read right after InitializeComponent, so they are the designer sizes that the
    ''' Width setter uses as its baseline.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _nDefaultTextBoxWidth = txb.Width
        _nDefaultControlWidth = MyBase.Width
    End Sub


    Private Sub txb_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txb.KeyPress
        ' Only allow characters valid for a numerical value
        Dim strValidChars As String = "0123456789-+" & vbBack

        If _bIntegerOnly = False Then
            strValidChars = strValidChars & "."
        End If

        ' Backspace is in the allowed set so deletions still work; any other character not in the
        ' set is swallowed.
        If strValidChars.IndexOf(e.KeyChar) = -1 Then
            ' If the key is not one of the valid ones, disable it.
            e.Handled = True
        End If

        ' A second decimal point is blocked. With IntegerOnly set, the check above has already
        ' blocked it.
        If e.KeyChar = "." Then
            ' If "." pressed already, disable
            If txb.Text.IndexOf(".") > -1 Then
                e.Handled = True
            End If
        End If

        ' Sign keys never reach the text box; the last one pressed becomes the label text, so
        ' pressing "-" and then "+" makes the value positive again.
        If e.KeyChar = "+" Or e.KeyChar = "-" Then
            e.Handled = True
            lblPositive.Text = e.KeyChar
        End If
    End Sub

    Public Overloads Property Height() As Integer
        Get
            Return txb.Height
        End Get
        Set(ByVal value As Integer)
            txb.Height = value
        End Set
    End Property

    Public Overloads Property IntegerOnly() As Boolean
        Get
            Return _bIntegerOnly
        End Get
        Set(ByVal bIntegerOnly As Boolean)
            _bIntegerOnly = bIntegerOnly
        End Set
    End Property

    Public ReadOnly Property IsEmpty()
        Get
            Dim bEmpty As Boolean = False
            ' Only the text box is checked, so the sign label does not affect emptiness.
            If txb.Text.Length = 0 Then bEmpty = True
            Return bEmpty
        End Get
    End Property

    Private Sub ucNumericTextBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Until Load runs, changes to txb raise none of this control's events.
        AddHandler txb.TextChanged, AddressOf Me._textHasChanged
        AddHandler txb.Leave, AddressOf Me._textLeave
    End Sub

    Public Overloads Property MaxLength() As Integer
        Get
            Return txb.MaxLength
        End Get
        Set(ByVal value As Integer)
            txb.MaxLength = value
        End Set
    End Property

    Public ReadOnly Property AsDouble() As Double
        Get
            Dim dReturn As Double = 0
            Try
                ' If the text cannot be converted, for example when it is empty or just ".", the
                ' result stays 0. Text "2.5" with a "-" label gives -2.5.
                dReturn = CDbl(txb.Text)
                If lblPositive.Text = "-" Then
                    dReturn = dReturn * -1
                End If
            Catch ex As Exception
            End Try
            Return dReturn
        End Get
    End Property
    Public ReadOnly Property AsInteger() As Integer
        Get
            Dim nReturn As Integer = 0
            Try
                ' CInt rounds any fractional text, so "2.7" becomes 3 before the sign is applied.
                nReturn = CInt(txb.Text)
                If lblPositive.Text = "-" Then
                    nReturn = nReturn * -1
                End If
            Catch ex As Exception
            End Try
            Return nReturn
        End Get
    End Property
    Public Overrides Property Text() As String
        Get
            ' Returns whatever the label holds followed by the digits, so a positive value may
            ' come back as "+12".
            Return lblPositive.Text & txb.Text
        End Get
        Set(ByVal value As String)
            Dim s As String = value
            ' The label is only updated for numeric input; for anything else the previous sign is
            ' kept.
            If IsNumeric(value) Then
                Dim d As Double = Val(value)
                If d < 0 Then
                    lblPositive.Text = "-"
                Else
                    lblPositive.Text = "+"
                End If
            End If

            ' Every "+" and "-" is stripped wherever it appears, so "-3.5" leaves "-" in the label
            ' and "3.5" in the box.
            s = s.Replace("-", "")
            s = s.Replace("+", "")
            txb.Text = s
        End Set
    End Property

    Public ReadOnly Property TextWithoutSign() As String
        Get
            Return txb.Text
        End Get
    End Property

    Private Sub _textHasChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent TextChanged(sender, e)
    End Sub
    Private Sub _textLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent TextLeave(sender, e)
    End Sub

    Public Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event TextLeave(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Overrides Function ToString() As String
        ' Also add the negative symbol here
        Dim s As String = txb.Text
        ' Unlike Text, a positive value gets no "+" prefix.
        If lblPositive.Text = "-" Then
            s = "-" & s
        End If
        Return s
    End Function

    Public Function ToStringRaw() As String
        Return txb.Text
    End Function

    Public Overloads Property Width As Integer
        Get
            Return MyBase.Width
        End Get
        Set(value As Integer)
            MyBase.Width = value
            Dim nTextBoxWidth As Integer = -1

            Try
                ' Calculate new width of all controls on this user control
                MyBase.Width = value
                ' The text box grows or shrinks by the same amount as the control. With a design
                ' width of 150 and a text box of 120, setting 200 gives a text box of 170.
                nTextBoxWidth = _nDefaultTextBoxWidth + (value - _nDefaultControlWidth)
                txb.Width = nTextBoxWidth
            Catch ex As Exception
            End Try
        End Set
    End Property

End Class
