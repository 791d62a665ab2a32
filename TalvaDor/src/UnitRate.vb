''' <summary>
''' Pairs a unit box and a rate box with a third box that shows their amount, recomputing it
''' whenever either input's text changes. Key presses in both inputs are filtered so that only
''' digits and at most one decimal point, with a limited number of fractional digits, can be typed,
''' and backspace still passes. The calculation truncates the unit to 2 decimals and optionally
''' scales the rate per thousand. It then truncates the product to 4 decimals through FormatNUM and
''' rounds it to 2 through SelsaraRound. The public properties let a host set captions, texts,
''' enabled states and the digit limits.
''' </summary>
Public Class UnitRate
    ''' <summary>
    ''' Scratch values shared by both key-press handlers: ln holds the position of the decimal
    ''' point, and ar and i hold the text split at that point.
    ''' </summary>
    Dim i As Object, ln As Integer, ar As Object
    Dim msg, decMsg As String
    ''' <summary>
    ''' When set, prcCalCulateAmt divides the rate by 1000 before multiplying.
    ''' </summary>
    Dim blnRatePerThousand As Boolean
    ''' <summary>
    ''' Maximum digits after the decimal point that may be typed into the unit box; 0 refuses the
    ''' point itself. Only the key filter reads it.
    ''' </summary>
    Dim intUnitDec As Integer = 1
    ''' <summary>
    ''' The same limit for the rate box, defaulting to 2.
    ''' </summary>
    Dim intRateDec As Integer = 2

    ''' <summary>
    ''' Changing this does not recompute the amount; the new setting takes effect on the next text
    ''' change in either box.
    ''' </summary>
    Public Property IsRatePerThousand() As Boolean
        Get
            Return blnRatePerThousand
        End Get
        Set(ByVal value As Boolean)
            blnRatePerThousand = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the text raises TextChanged and so recalculates the amount, but it bypasses the key
    ''' filter, so no digit limit is applied to the value given.
    ''' </summary>
    Public Property UnitText() As String
        Get
            Return txtUnit.Text
        End Get
        Set(ByVal value As String)
            txtUnit.Text = value
        End Set
    End Property

    Public Property UnitEnabled() As Boolean
        Get
            Return txtUnit.Enabled
        End Get
        Set(ByVal value As Boolean)
            txtUnit.Enabled = value
        End Set
    End Property
    Public Property RateEnabled() As Boolean
        Get
            Return txtRate.Enabled
        End Get
        Set(ByVal value As Boolean)
            txtRate.Enabled = value
        End Set
    End Property

    Public Property RateText() As String
        Get
            Return txtRate.Text
        End Get
        Set(ByVal value As String)
            txtRate.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Holds whatever prcCalCulateAmt last wrote.
    ''' </summary>
    Public ReadOnly Property AmountText() As String
        Get
            Return txtAmount.Text
        End Get
    End Property

    Public Property UnitCaption() As String
        Get
            Return lblUnit.Text
        End Get
        Set(ByVal value As String)
            lblUnit.Text = value
        End Set
    End Property
    Public Property RateCaption() As String
        Get
            Return lblRate.Text
        End Get
        Set(ByVal value As String)
            lblRate.Text = value
        End Set
    End Property
    Public Property AmountCaption() As String
        Get
            Return lblAmount.Text
        End Get
        Set(ByVal value As String)
            lblAmount.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Changing the limit does not trim digits already in the box and only affects later key
    ''' presses; the calculation still truncates the unit to 2 decimals whatever this is.
    ''' </summary>
    Public Property UnitDec() As Integer
        Get
            Return intUnitDec
        End Get
        Set(ByVal value As Integer)
            intUnitDec = value
        End Set
    End Property
    Public Property RateDec() As Integer
        Get
            Return intRateDec
        End Get
        Set(ByVal value As Integer)
            intRateDec = value
        End Set
    End Property
    ''' <summary>
    ''' Selecting everything on entry lets the first keystroke replace the whole value, and a
    ''' non-empty selection also lets a digit pass the fraction-length check below.
    ''' </summary>
    Private Sub txtUnit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnit.GotFocus
        txtUnit.SelectAll()
    End Sub

    Private Sub txtUnit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUnit.KeyPress
        ' Codes 8, 3, 22, 24 and 26 are backspace, Ctrl+C, Ctrl+V, Ctrl+X and Ctrl+Z, which go to
        ' the final branch; every other key is checked against 45 to 57, the range covering '-',
        ' '.', '/' and the digits.
        If Asc(e.KeyChar) <> 8 And Asc(e.KeyChar) <> 3 And Asc(e.KeyChar) <> 22 And Asc(e.KeyChar) <> 24 And Asc(e.KeyChar) <> 26 Then
            If Asc(e.KeyChar) >= 45 And Asc(e.KeyChar) <= 57 Then
                e.Handled = False
                ' With no decimals allowed, a point is refused outright.
                If (intUnitDec = 0 And Asc(e.KeyChar) = 46) Then
                    e.Handled = True
                    Exit Sub
                End If
                ln = InStr(1, txtUnit.Text, ".")
                ' Once the text has a point, a second one is refused, and digits are refused once
                ' the fraction is full: with intUnitDec 1 and text "3.5", typing "7" is refused.
                If ln <> 0 Then
                    If Asc(e.KeyChar) = 46 Then
                        e.Handled = True
                        Exit Sub
                    Else
                        ar = Split(txtUnit.Text, ".")
                        If UBound(ar) > 0 Then
                            i = Split(txtUnit.Text, ".")
                            ' Counts the digits after the dot in the whole text, not at the caret,
                            ' so once the fraction is full every further digit is refused wherever
                            ' it is typed, unless it replaces selected text.
                            If Len(i(1)) >= intUnitDec And txtUnit.SelectionLength = 0 Then
                                If Asc(e.KeyChar) <> 8 And Asc(e.KeyChar) <> 13 Then
                                    e.Handled = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                Else
                    e.Handled = False
                End If
                ' Inside the 45 to 57 range only '-' and '/' reach the Else, and its condition
                ' refuses both whatever the text holds.
                If (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or (Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122) Or (Asc(e.KeyChar) = 46) Or (Asc(e.KeyChar) = 39) Then
                    e.Handled = False
                Else
                    If txtUnit.TextLength <> 0 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 47 Then
                        e.Handled = True
                        Exit Sub
                    End If
                End If
            Else
                e.Handled = True
                Exit Sub
            End If
        Else
            ' Backspace is let through; the clipboard and undo codes are marked handled.
            If Asc(e.KeyChar) = 8 Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Every accepted edit, typed or set through UnitText, recalculates the amount.
    ''' </summary>
    Private Sub txtUnit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnit.TextChanged
        prcCalCulateAmt()
    End Sub
    ''' <summary>
    ''' Example with unit "2.5" and rate "3.25" per thousand: the rate becomes 0.00325, FormatNUM
    ''' truncates the product 0.008125 to 0.0081, and rounding to 2 places away from zero shows
    ''' 0.01; without per-thousand the product 8.125 shows as 8.13.
    ''' </summary>
    Private Sub prcCalCulateAmt()
        Dim decUnit, decRate As Decimal
        ' Val reads the leading number and yields 0 for empty text, so a blank box gives an amount
        ' of 0.
        decUnit = Val(txtUnit.Text)
        decRate = Val(txtRate.Text)

        If blnRatePerThousand = True Then
            decRate = decRate / 1000
        End If

        ' Truncates rather than rounds: 2.345 becomes 2.34.
        decUnit = FormatNUM(decUnit, 2)

        Dim decAmount As Decimal = FormatNUM(decUnit * decRate, 4)

        txtAmount.Text = SelsaraRound(decAmount, 2, MidpointRounding.AwayFromZero)
    End Sub

    Private Sub txtRate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate.GotFocus
        txtRate.SelectAll()
    End Sub

    ''' <summary>
    ''' The same filter as txtUnit_KeyPress, applied to txtRate with the intRateDec limit.
    ''' </summary>
    Private Sub txtRate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRate.KeyPress
        If Asc(e.KeyChar) <> 8 And Asc(e.KeyChar) <> 3 And Asc(e.KeyChar) <> 22 And Asc(e.KeyChar) <> 24 And Asc(e.KeyChar) <> 26 Then
            If Asc(e.KeyChar) >= 45 And Asc(e.KeyChar) <= 57 Then
                e.Handled = False
                If (intRateDec = 0 And Asc(e.KeyChar) = 46) Then
                    e.Handled = True
                    Exit Sub
                End If
                ln = InStr(1, txtRate.Text, ".")
                If ln <> 0 Then
                    If Asc(e.KeyChar) = 46 Then
                        e.Handled = True
                        Exit Sub
                    Else
                        ar = Split(txtRate.Text, ".")
                        If UBound(ar) > 0 Then
                            i = Split(txtRate.Text, ".")
                            If Len(i(1)) >= intRateDec And txtRate.SelectionLength = 0 Then
                                If Asc(e.KeyChar) <> 8 And Asc(e.KeyChar) <> 13 Then
                                    e.Handled = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                Else
                    e.Handled = False
                End If
                If (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or (Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122) Or (Asc(e.KeyChar) = 46) Or (Asc(e.KeyChar) = 39) Then
                    e.Handled = False
                Else
                    If txtRate.TextLength <> 0 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 47 Then
                        e.Handled = True
                        Exit Sub
                    End If
                End If
            Else
                e.Handled = True
                Exit Sub
            End If
        Else
            If Asc(e.KeyChar) = 8 Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rate edits recalculate the same way as unit edits.
    ''' </summary>
    Private Sub txtRate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRate.TextChanged
        prcCalCulateAmt()
    End Sub

    Private Sub spcMain_Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles spcMain.Panel1.Paint

    End Sub

    'function for rounding off
    'dblNumber: The number to be rounded 
    'intDecPoint: optional parameter. Decimal point to be use. Default value = 0
    'midPoint: 'defalult value awayFromZero 
    Public Function SelsaraRound(ByVal dblNumber As Double, Optional ByVal intDecimalPoint As Integer = 0, Optional ByVal abc As MidpointRounding = MidpointRounding.AwayFromZero) As Double
        ' Rounding the Decimal value keeps midpoints such as 2.505 exact, so they follow the given
        ' mode rather than depending on the binary Double.
        Return Math.Round(CDec(dblNumber), intDecimalPoint, abc)
    End Function
    'to be used for altering the default float length in multiplication/division
    'A: number to be multiplied/divided
    'D: number to be rounded off after multiplication
    Public Function FormatNUM(ByVal A As Double, ByVal D As Integer) As Double
        ' Cuts A to D decimals by text: the value is formatted with 10 fixed decimals in the
        ' invariant culture, then the integer part, the point and the next D characters are kept.
        ' Example: A 2.345 with D 2 gives "2.3450000000", then "2.34"; digits past the tenth place
        ' are rounded by the formatting before the cut.
        Dim SA As String
        Dim DA As String
        SA = A.ToString(fnGetDecFormat(10), Globalization.CultureInfo.InvariantCulture)
        If InStr(SA, ".") > 0 Then
            ' A negative value keeps its sign in the integer part, so -1.239 with D 2 gives -1.23,
            ' a cut toward zero.
            DA = Mid(SA, 1, InStr(SA, ".") - 1) + Mid(SA, InStr(SA, "."), D + 1)
        End If
        Return Val(DA)
    End Function
    ''' <summary>
    ''' Builds a custom numeric format: "0" when i is 0 or less, otherwise "0." followed by i zeros,
    ''' so 3 gives "0.000".
    ''' </summary>
    Public Function fnGetDecFormat(Optional ByVal i As Integer = 0) As String
        Dim strTmp As String
        Dim j As Integer
        strTmp = "0"
        If i > 0 Then
            strTmp = "0."
        End If
        For j = 1 To i
            strTmp = strTmp & "0"
        Next
        Return strTmp
    End Function

End Class
