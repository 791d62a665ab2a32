' A control that filters typing in an inner text box according to flags set through its
' properties: a lock, numeric-only mode with a decimal-place limit and an optional leading minus,
' or plain text with or without special characters. Keystrokes reach the inner box, whose KeyPress
' and KeyDown handlers pass them to the overridden OnKeyPress and OnKeyDown. Those methods reject
' a key by setting e.Handled to True. The same arguments are then raised again as this control's
' own events.
Imports System

Public Class ValidatedTextbox1

#Region "Local Variables Declaration"
    ''' <summary>
    ''' When True, every KeyPress is refused, and OnKeyDown also refuses the navigation and editing
    ''' keys.
    ''' </summary>
    Private BlnLock As Boolean
    Private BlnNumeric As Boolean
    Private IntDecimalplaces As Integer
    Private BlnSpecialcharacter As Boolean
    Private BlnNegative As Boolean
    ''' <summary>
    ''' Holds the text form of the integer given to CaseConvert, and the getter turns it back with
    ''' CInt.
    ''' </summary>
    Private IntCaseCon As String
    Private IntMaxLimit As Integer
    Private IntMinLimit As Integer

    ''' <summary>
    ''' Scratch values shared with OnKeyPress: ln holds the position of the period and ar and i hold
    ''' the text split at the period.
    ''' </summary>
    Dim i As Object, ln As Integer, ar As Object
    Dim msg As String
#End Region
    Dim decMsg As String

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Properties"

    Property Locked() As Boolean
        Get
            Locked = BlnLock
        End Get
        Set(ByVal Value As Boolean)
            BlnLock = Value
        End Set
    End Property

    Property OnlyNumeric() As Boolean
        Get
            OnlyNumeric = BlnNumeric
        End Get
        Set(ByVal Value As Boolean)
            BlnNumeric = Value
        End Set
    End Property
    Property DecimalPalces() As Integer
        Get
            DecimalPalces = IntDecimalplaces
        End Get
        Set(ByVal Value As Integer)
            IntDecimalplaces = Value
        End Set
    End Property

    Property SpecialChar() As Boolean
        Get
            SpecialChar = BlnSpecialcharacter
        End Get
        Set(ByVal Value As Boolean)
            BlnSpecialcharacter = Value
        End Set
    End Property

    Property Negative() As Boolean
        Get
            Negative = BlnNegative
        End Get
        Set(ByVal Value As Boolean)
            BlnNegative = Value
        End Set
    End Property

    Property CaseConvert() As Integer
        Get
            Return CInt(IntCaseCon)
        End Get
        Set(ByVal Value As Integer)
            IntCaseCon = CStr(Value)
        End Set
    End Property
    Property MaxLimit() As Integer
        Get
            Return IntMaxLimit
        End Get
        Set(ByVal Value As Integer)
            IntMaxLimit = Value
        End Set
    End Property
    Property MinLimit() As Integer
        Get
            Return IntMinLimit
        End Get
        Set(ByVal Value As Integer)
            IntMinLimit = Value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Checks run in order (lock, Backspace, numeric mode, text mode), and the first one that
    ''' decides exits, so an earlier rule wins over a later one.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = False
        If BlnLock Then
            e.Handled = True
            Exit Sub
        End If
        ' Backspace passes in every mode once the lock is off, so deleting still works when the
        ' decimal limit is reached.
        If Asc(e.KeyChar) = Keys.Back Then Exit Sub
        If BlnNumeric Then
            ' Character codes 45 to 57 cover the minus sign, the period and the digits, the slash
            ' (47) left out; every other key is rejected in numeric mode by the Else below.
            If (Asc(e.KeyChar) >= 45 And Asc(e.KeyChar) <= Keys.D9 And Not Asc(e.KeyChar) = 47) Then
                e.Handled = False
                ' With zero decimal places a period is refused outright.
                If IntDecimalplaces = 0 And Asc(e.KeyChar) = 46 Then
                    e.Handled = True
                    Exit Sub
                End If
                ' InStr gives the 1-based position of the first period, or 0 when there is none.
                ln = InStr(1, TextBox.Text, ".")
                If ln <> 0 Then
                    ' A second period is refused.
                    If Asc(e.KeyChar) = 46 Then
                        e.Handled = True
                        Exit Sub
                    End If
                    ar = Split(TextBox.Text, ".")
                    If UBound(ar) > 0 Then
                        i = Split(TextBox.Text, ".")
                        ' Example: with DecimalPalces = 2 and text "3.14", the part after the
                        ' period has length 2, so every further key except Enter is refused, unless
                        ' it replaces selected text.
                        If Len(i(1)) >= IntDecimalplaces And TextBox.SelectionLength = 0 Then
                            ' Backspace has already left at the top, so in practice only Enter
                            ' gets through here.
                            If (Not Asc(e.KeyChar) = Keys.Back) And (Not Asc(e.KeyChar) = 13) Then
                                e.Handled = True
                                Exit Sub
                            End If
                        End If
                    End If
                Else
                    e.Handled = False
                End If

                ' A minus is accepted only as the first character and only when Negative is set; a
                ' digit typed into the empty box falls out of this If with e.Handled still False
                ' and is kept.
                If (BlnNegative) And (TextBox.TextLength = 0) Then
                    If Asc(e.KeyChar) = 45 Then
                        e.Handled = False
                        Exit Sub
                    End If
                Else

                    If (Asc(e.KeyChar) >= Keys.D0 And Asc(e.KeyChar) <= Keys.D9) _
                    Or (Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122) Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Then
                        e.Handled = False
                        Exit Sub

                    ElseIf (TextBox.TextLength <> 0) Or Asc(e.KeyChar) = 45 Then
                        e.Handled = True
                        Exit Sub
                    End If
                End If
            Else
                e.Handled = True
                Exit Sub
            End If

        ElseIf BlnNumeric = False Then
            ' When SpecialChar is True, nothing here runs, e.Handled stays False, and any
            ' character is accepted.
            If BlnSpecialcharacter = False Then
                e.Handled = False
                If Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122 Or Asc(e.KeyChar) >= Keys.D0 And Asc(e.KeyChar) <= Keys.D9 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 _
                Or Asc(e.KeyChar) >= 65 And Asc(e.KeyChar) <= 90 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 32 Or Asc(e.KeyChar) = 39 Then
                    e.Handled = False
                    Exit Sub
                Else
                    e.Handled = True
                    Exit Sub
                End If
            End If
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Subscribers get the key after the filter has run, so they can read e.Handled and still
    ''' change it.
    ''' </summary>
    Public Event KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    ''' <summary>Keys go to the inner text box; the filter above decides through e.Handled.</summary>
    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox.KeyPress
        OnKeyPress(e)
        RaiseEvent KeyPress(Me, e)
    End Sub
#Region " Properties "
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If BlnLock Then
            ' Keys.PageUp to Keys.Down spans PageUp, PageDown, End, Home and the four arrow keys.
            If (e.KeyCode >= Keys.PageUp And e.KeyCode <= Keys.Down) Or e.KeyCode = Keys.Insert Or e.KeyCode = Keys.Delete Then
                e.Handled = True
            End If
        End If
    End Sub
#End Region

    Public Event KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox.KeyDown
        ' The filter runs before the event is raised again, just as in TextBox_KeyPress.
        OnKeyDown(e)
        RaiseEvent KeyDown(Me, e)
    End Sub

End Class
