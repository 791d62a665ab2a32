''' <summary>
''' Wraps an inner TextBox member named TextBox, filters what can be typed into it according to its
''' own flags, and relays the inner box's events outward. Most properties pass straight through to
''' the inner TextBox, while Locked, OnlyNumeric, DecimalPalces, Negative and SpecialChar sit in
''' fields that OnKeyPress reads. Every key press on the inner box arrives at TextBox_KeyPress,
''' which runs OnKeyPress first, so e.Handled already holds the filter's verdict when subscribers of
''' KeyPress and TextBoxKeyPress see it. Key downs take a similar path, with Locked blocking
''' navigation and editing keys. When the control is validated, its text can be rewritten into
''' sentence case.
''' </summary>
Public Class VTextBox

    Dim BlnLock As Boolean
    Dim BlnNumeric As Boolean
    Dim IntDecimalplaces As Integer
    Dim BlnSpecialcharacter As Boolean
    Dim BlnNegative As Boolean
    Dim IntCaseCon As String
    ''' <summary>
    ''' ln and ar are scratch values that OnKeyPress overwrites on each key: ln is the 1-based
    ''' position of the first dot in Text, or 0 if there is none, and ar is the text split on dots.
    ''' </summary>
    Dim ln As Integer
    Dim ar As Object
    Dim msg As String
    Dim decMsg As String
    ''' <summary>
    ''' Recomputed on every numeric key press in OnKeyPress, so it never carries over from an
    ''' earlier key.
    ''' </summary>
    Dim blnHasNegativeSign As Boolean
    Dim IntMaxLimit As Integer
    Dim IntMinLimit As Integer

    Public Delegate Sub TextBoxTextChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextBoxLeaveEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextBoxLostFocusEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextBoxGotFocusEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub TextBoxKeyDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Delegate Sub TextBoxKeyPressEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Public Delegate Sub KeyPressEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Public Delegate Sub KeyDownEventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)



    Public Event TextBoxTextChanged As TextBoxTextChangedEventHandler
    Public Event TextBoxLeave As TextBoxLeaveEventHandler
    Public Event TextBoxLostFocus As TextBoxLostFocusEventHandler
    Public Event TextBoxGotFocus As TextBoxGotFocusEventHandler
    Public Event TextBoxKeyDown As TextBoxKeyDownEventHandler
    Public Event TextBoxKeyPress As TextBoxKeyPressEventHandler


    ''' <summary>
    ''' These are raised with this control as sender, while the TextBox-prefixed events pass the
    ''' inner TextBox as sender.
    ''' </summary>
    Public Event KeyPress As KeyPressEventHandler
    Public Event KeyDown As KeyDownEventHandler

    ''' <summary>
    ''' When True, OnKeyPress rejects every character and TextBox_KeyDown marks the navigation,
    ''' Insert and Delete keys handled.
    ''' </summary>
    Property Locked() As Boolean
        Get
            Return BlnLock
        End Get
        Set(ByVal Value As Boolean)
            BlnLock = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and sets the colour of the inner TextBox rather than the surrounding control.
    ''' </summary>
    Overrides Property BackColor() As System.Drawing.Color
        Get
            Return TextBox.BackColor()
        End Get
        Set(ByVal Value As System.Drawing.Color)
            TextBox.BackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this also sets the alignment, so a later TextAlign assignment overrides it, and
    ''' setting OnlyNumeric again afterwards resets the alignment.
    ''' </summary>
    Property OnlyNumeric() As Boolean
        Get
            Return BlnNumeric
        End Get
        Set(ByVal Value As Boolean)
            BlnNumeric = Value
            If BlnNumeric = True Then
                TextBox.TextAlign = HorizontalAlignment.Right
            Else
                TextBox.TextAlign = HorizontalAlignment.Left
            End If
        End Set
    End Property

    ''' <summary>
    ''' Maximum number of characters after the dot in numeric mode; 0 makes OnKeyPress reject the
    ''' dot altogether.
    ''' </summary>
    Property DecimalPalces() As Integer
        Get
            Return IntDecimalplaces
        End Get
        Set(ByVal Value As Integer)
            IntDecimalplaces = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only when OnlyNumeric is False: False limits typing to letters, digits, dot, apostrophe
    ''' and space, while True lets every character through.
    ''' </summary>
    Property SpecialChar() As Boolean
        Get
            Return BlnSpecialcharacter
        End Get
        Set(ByVal Value As Boolean)
            BlnSpecialcharacter = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, OnKeyPress accepts a minus only with the caret at position 0, and only if the
    ''' text has no minus yet.
    ''' </summary>
    Property Negative() As Boolean
        Get
            Return BlnNegative
        End Get
        Set(ByVal Value As Boolean)
            BlnNegative = Value
        End Set
    End Property

    ''' <summary>
    ''' The Integer value is kept in a String field, so it goes through a string conversion on each
    ''' set and each get.
    ''' </summary>
    Property CaseConvert() As Integer
        Get
            Return IntCaseCon
        End Get
        Set(ByVal Value As Integer)
            IntCaseCon = Value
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

    Property TextAlign() As System.Windows.Forms.HorizontalAlignment
        Get
            Return TextBox.TextAlign
        End Get
        Set(ByVal Value As System.Windows.Forms.HorizontalAlignment)
            TextBox.TextAlign = Value
        End Set
    End Property

    Property TextMaxLenght() As Integer
        Get
            Return TextBox.MaxLength
        End Get
        Set(ByVal Value As Integer)
            TextBox.MaxLength = Value
        End Set
    End Property

    Property MultiLine() As Boolean
        Get
            Return TextBox.Multiline
        End Get
        Set(ByVal Value As Boolean)
            TextBox.Multiline = Value
        End Set
    End Property


    Property PasswordChar() As Char
        Get
            Return TextBox.PasswordChar
        End Get
        Set(ByVal Value As Char)
            TextBox.PasswordChar = Value
        End Set
    End Property

    Overrides Property ContextMenuStrip() As System.Windows.Forms.ContextMenuStrip
        Get
            Return TextBox.ContextMenuStrip
        End Get
        Set(ByVal Value As System.Windows.Forms.ContextMenuStrip)
            TextBox.ContextMenuStrip = Value
        End Set
    End Property

    Property CharacterCasing() As System.Windows.Forms.CharacterCasing
        Get
            Return TextBox.CharacterCasing()
        End Get
        Set(ByVal Value As System.Windows.Forms.CharacterCasing)
            TextBox.CharacterCasing = Value
        End Set
    End Property

    Property [ReadOnly]() As Boolean
        Get
            Return TextBox.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            TextBox.ReadOnly = Value
        End Set
    End Property

    Property WordWrap() As Boolean
        Get
            Return TextBox.WordWrap
        End Get
        Set(ByVal Value As Boolean)
            TextBox.WordWrap = Value
        End Set
    End Property

    Property ShortcutsEnabled() As Boolean
        Get
            Return TextBox.ShortcutsEnabled
        End Get
        Set(ByVal Value As Boolean)
            TextBox.ShortcutsEnabled = Value
        End Set
    End Property

    ''' <summary>
    ''' OnKeyPress reads Text through this override, so its dot checks see the inner TextBox content
    ''' before the pending character is applied.
    ''' </summary>
    Overrides Property [Text]() As String
        Get
            Return TextBox.Text
        End Get
        Set(ByVal Value As String)
            TextBox.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Decides whether the pending character reaches the inner TextBox by setting e.Handled, where
    ''' True means rejected; it starts from False and each Exit Sub fixes the verdict.
    ''' TextBox_KeyPress calls it directly, once per key on the inner box.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = False
        ' A locked box rejects every character, including the backspace and clipboard codes that
        ' are exempted below.
        If BlnLock = True Then
            e.Handled = True
            Exit Sub
        End If

        ' Backspace (8) and the Ctrl+C, Ctrl+V, Ctrl+X and Ctrl+Z codes (3, 22, 24, 26) skip all
        ' filtering and stay accepted.
        If Not (Asc(e.KeyChar) = 8) And Not (Asc(e.KeyChar) = 3) And Not (Asc(e.KeyChar) = 22) And Not (Asc(e.KeyChar) = 24) And Not (Asc(e.KeyChar) = 26) Then

            If BlnNumeric = True Then
                ' A selection that starts at 0 and has a length above 0 would replace an existing
                ' minus, so it counts as no minus present.
                blnHasNegativeSign = TextBox.Text.Contains("-") And Not (Me.TextBox.SelectionStart = 0 And Me.TextBox.SelectionLength > 0)
                ' Nothing may be typed in front of an existing minus.
                If blnHasNegativeSign = True And Me.TextBox.SelectionStart = 0 Then
                    e.Handled = True
                    Exit Sub
                End If
                ' Codes 45 to 57 without 47 leave only the minus, the dot and the digits 0 to 9;
                ' the Else below rejects everything else.
                If (Asc(e.KeyChar) >= 45 And Asc(e.KeyChar) <= 57 And Not Asc(e.KeyChar) = 47) Then
                    e.Handled = False

                    If IntDecimalplaces = 0 And Asc(e.KeyChar) = 46 Then
                        e.Handled = True
                        Exit Sub
                    End If
                    ' InStr is 1-based, so ln is the dot's 0-based index plus one, or 0 when the
                    ' text has no dot.
                    ln = InStr(1, Text, ".")

                    If Not ln = 0 Then
                        If Asc(e.KeyChar) = 46 Then
                            e.Handled = True
                            Exit Sub
                        End If
                        ar = Split(Text, ".")
                        If UBound(ar) > 0 Then
                            ' Once the fractional part holds DecimalPalces characters, a key is
                            ' rejected only when the caret sits after the dot. For "12.34" with
                            ' two places, ln is 3: a caret at 5 is rejected, while a caret at 1,
                            ' or at 2 just before the dot, still accepts an integer digit because
                            ' 3 <= 2 is false.
                            If Len(ar(1)) > IntDecimalplaces - 1 Then
                                If Not Asc(e.KeyChar) = 8 And Not Asc(e.KeyChar) = 13 Then
                                    If ln <= Me.TextBox.SelectionStart Then
                                        e.Handled = True
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    Else
                        e.Handled = False
                    End If

                    ' With Negative on and the caret at 0, a first minus is accepted here; digits
                    ' and the dot fall through and stay accepted because e.Handled is still False.
                    If BlnNegative And Me.TextBox.SelectionStart = 0 Then
                        If Not blnHasNegativeSign = True Then
                            If Asc(e.KeyChar) = 45 Then
                                e.Handled = False
                                Exit Sub
                            End If
                        End If
                    Else
                        ' Digits and the dot are accepted at any other position; only the minus
                        ' reaches the ElseIf, so a minus is rejected except at position 0 with
                        ' Negative on.
                        If (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or (Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122) Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Then
                            e.Handled = False
                            Exit Sub
                        ElseIf TextBox.TextLength <> 0 Or Asc(e.KeyChar) = 45 Then
                            e.Handled = True
                            Exit Sub
                        End If
                    End If
                Else
                    e.Handled = True
                    Exit Sub
                End If

            ElseIf BlnNumeric = False Then
                ' With SpecialChar True this block is skipped and e.Handled stays False, so every
                ' character is accepted.
                If BlnSpecialcharacter = False Then
                    e.Handled = False
                    ' Accepts ASCII letters of either case, digits, the dot, the apostrophe and
                    ' space; accented letters, whose codes lie outside these ranges, are rejected
                    ' along with punctuation.
                    If (Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 122) Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 39 Or (Asc(e.KeyChar) >= 65 And Asc(e.KeyChar) <= 90) Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) = 32 Or Asc(e.KeyChar) = 39 Then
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
        End If

    End Sub

    ''' <summary>
    ''' The focus, leave and text-changed relays pass the inner TextBox as sender, not this control.
    ''' </summary>
    Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.GotFocus
        RaiseEvent TextBoxGotFocus(sender, e)
    End Sub

    ''' <summary>
    ''' KeyDown is raised with this control as sender before the lock check, so its subscribers see
    ''' every key, while TextBoxKeyDown is withheld for the keys blocked below.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox.KeyDown
        OnKeyDown(e)
        RaiseEvent KeyDown(Me, e)
        ' In the Keys enumeration, codes 33 to 40 are Page Up, Page Down, End, Home and the four
        ' arrows; together with Insert and Delete they are marked handled while the box is locked.
        If BlnLock = True And ((e.KeyCode >= 33 And e.KeyCode <= 40) Or e.KeyCode = Keys.Insert Or e.KeyCode = Keys.Delete) Then
            e.Handled = True
            Exit Sub
        End If
        RaiseEvent TextBoxKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' The filter runs first, so KeyPress and TextBoxKeyPress subscribers receive e.Handled already
    ''' set and can still change it before the inner TextBox acts on the character.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox.KeyPress
        OnKeyPress(e)
        MyBase.OnKeyPress(e)
        RaiseEvent KeyPress(Me, e)
        RaiseEvent TextBoxKeyPress(sender, e)
    End Sub

    Private Sub TextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.Leave
        RaiseEvent TextBoxLeave(sender, e)
    End Sub

    Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.LostFocus
        RaiseEvent TextBoxLostFocus(sender, e)
    End Sub

    Private Sub TextBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox.MouseClick

    End Sub

    Private Sub TextBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox.MouseDown

    End Sub

    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.TextChanged
        RaiseEvent TextBoxTextChanged(sender, e)
    End Sub

    Private Sub VTextBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

    End Sub

    Private Sub VTextBox_TextBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.TextBoxKeyPress

    End Sub



    Dim dtAutoCompleteDataSource As DataTable
    ''' <summary>
    ''' Assigning a table switches AutoCompleteMode to Append and adds the first column of every row
    ''' to AutoCompleteCustomSource. AddRange appends, so entries from earlier assignments are kept.
    ''' Assigning Nothing only stores Nothing, and AutoCompleteSource is left unchanged.
    ''' </summary>
    Public Property AutoCompleteDataSource() As DataTable
        Get
            Return dtAutoCompleteDataSource
        End Get
        Set(ByVal value As DataTable)
            dtAutoCompleteDataSource = value
            If (Not (dtAutoCompleteDataSource Is Nothing)) Then
                Me.AutoCompleteMode = AutoCompleteMode.Append
                ' An empty table gives an upper bound of -1, which is a zero-length array, so
                ' AddRange adds nothing.
                Dim str(dtAutoCompleteDataSource.Rows.Count - 1) As String
                Dim i As Integer
                For i = 0 To dtAutoCompleteDataSource.Rows.Count - 1
                    str(i) = dtAutoCompleteDataSource.Rows(i).Item(0)
                Next
                ' AutoCompleteCustomSource is typed Object, so this AddRange call is late-bound.
                Me.AutoCompleteCustomSource.AddRange(str)
            End If
        End Set
    End Property

    Public Property AutoCompleteMode() As Windows.Forms.AutoCompleteMode
        Get
            Return TextBox.AutoCompleteMode
        End Get
        Set(ByVal value As Windows.Forms.AutoCompleteMode)
            TextBox.AutoCompleteMode = value
        End Set
    End Property

    Public Property AutoCompleteSource() As Windows.Forms.AutoCompleteSource
        Get
            Return TextBox.AutoCompleteSource
        End Get
        Set(ByVal value As Windows.Forms.AutoCompleteSource)
            TextBox.AutoCompleteSource = value
        End Set
    End Property


    Public Property AutoCompleteCustomSource As Object
        Get
            Return TextBox.AutoCompleteCustomSource
        End Get
        Set(ByVal value As Object)
            TextBox.AutoCompleteCustomSource = value
        End Set
    End Property

    Dim blnConvertToSentenceCase As Boolean = False

    Public Property ConvertToSentenceCase() As Boolean
        Get
            Return blnConvertToSentenceCase
        End Get
        Set(ByVal value As Boolean)
            blnConvertToSentenceCase = value
        End Set
    End Property

    ''' <summary>
    ''' When ConvertToSentenceCase is on, rewrites the whole text after validation: it lowercases
    ''' and trims the text, splits it on dots, capitalizes the first letter of each piece and
    ''' rejoins the pieces with ". ". For example, "hello. world" becomes "Hello. World. ", "hello.
    ''' world." becomes "Hello. World.", and text that is only whitespace becomes empty.
    ''' </summary>
    Private Sub VTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        Dim str As String
        Dim txt As String
        txt = TextBox.Text
        If blnConvertToSentenceCase Then
            If Len(Trim(txt)) > 0 Then
                str = Trim(txt.ToLower)
                Dim i As Integer
                Dim ar = Split(Trim(str), ".")
                ' The length check above guarantees at least one character, so ch is the last
                ' character of the trimmed text.
                Dim ch As Char = Mid(Trim(str), Len(Trim(str)))
                Dim ubnd As Integer
                ' A trailing dot leaves an empty last piece after Split, so the loop stops one
                ' piece earlier.
                If ch = "." Then
                    ubnd = UBound(ar) - 1
                Else
                    ubnd = UBound(ar)
                End If
                If UBound(ar) > 0 Then
                    str = ""
                    For i = 0 To ubnd
                        If i = ubnd Then
                            ' Reached for text with a single trailing dot, such as "abc.", where
                            ' Split gives two pieces but ubnd is 0; the lowercased text already
                            ' ends in the dot, so only its first letter is raised, giving "Abc.".
                            If i = 0 And ubnd = 0 Then
                                str = Trim(txt.ToLower)
                                If ch = "." Then
                                    str = UCase(Mid(Trim(str), 1, 1)) & LCase(Mid(str, 2))
                                Else
                                    str = UCase(Mid(Trim(str), 1, 1)) & LCase(Mid(str, 2)) & "."
                                End If
                            Else
                                If ch = "." Then
                                    str = str & UCase(Mid(Trim(ar(i)), 1, 1)) & Mid(Trim(ar(i)), 2) & "."
                                Else
                                    str = str & UCase(Mid(Trim(ar(i)), 1, 1)) & Mid(Trim(ar(i)), 2) & ". "
                                End If

                            End If
                        Else
                            ' Trim drops the spaces around each piece, and every letter after the
                            ' first keeps the lowercase applied at the start.
                            str = str & UCase(Mid(Trim(ar(i)), 1, 1)) & Mid(Trim(ar(i)), 2) & ". "
                        End If

                    Next
                Else
                    ' Without any dot the whole text becomes one sentence with ". " appended, so
                    ' "hello world" becomes "Hello world. ".
                    str = UCase(Mid(Trim(txt), 1, 1)) & LCase(Mid(Trim(txt), 2)) & ". "
                End If
            Else
                str = ""
            End If
            TextBox.Text = str
        End If
    End Sub

    Public Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return TextBox.BorderStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.BorderStyle)
            TextBox.BorderStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Selects all text in the inner TextBox.
    ''' </summary>
    Public Sub selectall()
        TextBox.SelectAll()
    End Sub

    Private BLNcOMPULSORY As Boolean
    Public Property Compulsory() As Boolean
        Get
            Return BLNcOMPULSORY
        End Get
        Set(ByVal Value As Boolean)
            BLNcOMPULSORY = Value
        End Set
    End Property


End Class
