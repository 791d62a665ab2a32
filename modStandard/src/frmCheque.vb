' Provides a form for laying out the fields of a cheque, with rulers along the top and left edges.
' The constructor converts the cheque size from centimetres or inches to pixels, sizes the form,
' and stores the ruler thicknesses as offsets. prcLoadForm shows the fields named in
' FilteredString and turns mouse dragging on or off for the eight fields according to Position.
' The mouse handlers move a field, keyboard shortcuts change its font or visibility, and on close
' FnGetPostions turns the visible fields into rows of Position. FnSetPostion applies such rows
' back to the fields, adding the ruler offsets again.
Imports System.Windows.Forms.Control
Imports Lyquidity.UtilityLibrary.Controls
Imports libMessages.Personalpack
Public Class frmCheque
    ''' <summary>
    ''' Settings dialog opened by Ctrl+S; it is created anew on each use and read back after it
    ''' closes.
    ''' </summary>
    Dim intsSetting As frmSetting
    ''' <summary>
    ''' Cheque area size in pixels, worked out from the constructor's size and unit by Convet; the
    ''' form is then made larger by the ruler thickness.
    ''' </summary>
    Dim dblClientheight, dblClientWidth As Double
    ''' <summary>
    ''' Tokens from FilteredString split on "|"; prcLoadForm matches each one to a field name.
    ''' </summary>
    Dim strShowControls() As String
    Dim DtPosition As DataTable
    ''' <summary>
    ''' Supplies the prompt texts shown when the form closes.
    ''' </summary>
    Dim clsMSG As New libMessages.Personalpack.Messages.clsMessages
    ''' <summary>
    ''' Horizontal screen resolution read in the constructor and stored as a whole number; Convet
    ''' uses it for both width and height.
    ''' </summary>
    Dim DpiX As Integer
    ''' <summary>
    ''' Selects how Convet turns a size into pixels and which scale the two rulers display.
    ''' </summary>
    Public Enum units
        cm = 0
        Inches = 1
    End Enum
    Dim strFilteredString As String
    Dim blnFiltered As Boolean


    ''' <summary>
    ''' Pipe-separated list of fields to show, for example "Amount|ChqDate"; when empty, prcLoadForm
    ''' shows its default set of fields.
    ''' </summary>
    Public Property FilteredString() As String
        Get
            Return strFilteredString
        End Get
        Set(ByVal Value As String)
            strFilteredString = Value
        End Set
    End Property

    Public Property Filtered() As Boolean
        Get
            Return blnFiltered
        End Get
        Set(ByVal Value As Boolean)
            blnFiltered = Value
        End Set
    End Property

    ''' <summary>
    ''' Layout rows for the fields. When this is set before Load, prcLoadForm uses it to decide
    ''' whether fields can be dragged. FnGetPostions replaces it with a freshly built table, so
    ''' after the close prompt it holds the current layout rather than what the caller passed in.
    ''' </summary>
    Public Property Position() As DataTable
        Get
            Return DtPosition
        End Get
        Set(ByVal Value As DataTable)
            DtPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by the close prompt. True only when the user chose to save and at least one visible
    ''' field produced a row; the caller reads it together with Position after the form closes.
    ''' </summary>
    Public blnWantToSave As Boolean
    Public Property WantToSave() As Boolean
        Get
            Return blnWantToSave
        End Get
        Set(ByVal value As Boolean)
            blnWantToSave = value
        End Set
    End Property
    ''' <summary>
    ''' Thickness in pixels of the top ruler (dblHeight) and the left ruler (dblWidth). They stop
    ''' dragged fields from entering the ruler strips and are subtracted when positions are saved
    ''' and added back when they are applied.
    ''' </summary>
    Dim dblHeight, dblWidth As Double
    ''' <summary>
    ''' Changing this moves the drag limit and the offset used by FnGetPostions and FnSetPostion, so
    ''' it must match the ruler in use when a layout is saved and when it is applied.
    ''' </summary>
    Public Property RulerHeight() As Double
        Get
            Return dblHeight
        End Get
        Set(ByVal Value As Double)
            dblHeight = Value
        End Set
    End Property

    Public Property RulerWidth() As Double
        Get
            Return dblWidth
        End Get
        Set(ByVal Value As Double)
            dblWidth = Value
        End Set
    End Property


    ''New code for Dragging
    Dim Dragging As Boolean
    Dim mousex As Integer
    Dim mousey As Integer
    ''' <summary>
    ''' Begins a drag on a left-button press. It stores the grab point as negated offsets so that
    ''' MyMouseMove can place the field's corner under the cursor, then limits the cursor to a
    ''' rectangle. The sender is Object, so Location, Width and Invalidate are resolved at run time.
    ''' </summary>
    Public Sub MyMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Left Then

            Me.Cursor = Cursors.Hand
            ' If we push down the left mouse button start dragging
            Dragging = True
            ' Set the mouse co-ordinates. The negative x-direction = less movement left and more movement right. Therefore, 0 - x  etc.
            mousex = 0 - e.X
            mousey = 0 - e.Y
            ' Set up the constraints for the region. For the heights and widths, we get the total width and height less the current location of the 
            ' sender. This forces it to stay within the boundaries. If you prefer it to be able to go past the boundaries, leaving it only half 
            ' visible as in MSN messenger, then just add/subtract a number to the X and Y co-ordinate.
            Dim cX As Integer = Me.PointToClient(MousePosition).X - sender.Location.X
            Dim cY As Integer = Me.PointToClient(MousePosition).Y - sender.Location.Y
            Dim cWidth As Integer = Me.ClientSize.Width - (sender.Width - cX)
            Dim cHeight As Integer = Me.ClientSize.Height - (sender.Height - cY)
            ' Cursor.Clip works in screen coordinates, so the client-space rectangle is converted
            ' first.
            Windows.Forms.Cursor.Clip = Me.RectangleToScreen(New Rectangle(cX, cY, cWidth, cHeight))
            sender.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' While dragging, the field's new top-left corner is the cursor position in the client area
    ''' plus the negated grab offsets. It is clamped so the field never covers the rulers.
    ''' </summary>
    Public Sub MyMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If Dragging Then
            Dim p As New Point
            p = Me.PointToClient(MousePosition)
            p.Offset(mousex, mousey)
            ' Example: left ruler 20 wide, cursor at client x 45 with grab offset 30 gives 15,
            ' which is raised to 20. Only the top and left limits are applied here.
            If p.X <= dblWidth Then p.X = dblWidth
            If p.Y <= dblHeight Then p.Y = dblHeight
            sender.Location = p
        End If
    End Sub

    ''' <summary>
    ''' Ends the drag only when one is in progress. Assigning an empty rectangle to Cursor.Clip lets
    ''' the cursor move over the whole screen again.
    ''' </summary>
    Private Sub MyMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If Dragging Then
            ' If we release the mouse, stop dragging.
            Dragging = False
            ' Return the Cursor.
            Windows.Forms.Cursor.Clip = New Rectangle
            Me.Cursor = Cursors.Default
            ' Finally, redraw the panel.
            sender.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Attaches the three drag handlers to all eight fields. Nothing here checks for handlers that
    ''' are already attached, so a second call would make each handler run twice per event.
    ''' </summary>
    Private Sub AddHandlers()
        ' Next, we decide which events to handle
        AddHandler PAID_TO.MouseDown, AddressOf Me.MyMouseClick
        AddHandler PAID_TO.MouseMove, AddressOf Me.MyMouseMove
        AddHandler PAID_TO.MouseUp, AddressOf Me.MyMouseUp
        AddHandler ChqDate.MouseDown, AddressOf Me.MyMouseClick
        AddHandler ChqDate.MouseMove, AddressOf Me.MyMouseMove
        AddHandler ChqDate.MouseUp, AddressOf Me.MyMouseUp
        AddHandler Amount.MouseDown, AddressOf Me.MyMouseClick
        AddHandler Amount.MouseMove, AddressOf Me.MyMouseMove
        AddHandler Amount.MouseUp, AddressOf Me.MyMouseUp
        AddHandler AmountINWords.MouseDown, AddressOf Me.MyMouseClick
        AddHandler AmountINWords.MouseMove, AddressOf Me.MyMouseMove
        AddHandler AmountINWords.MouseUp, AddressOf Me.MyMouseUp
        AddHandler ACPayee.MouseDown, AddressOf Me.MyMouseClick
        AddHandler ACPayee.MouseMove, AddressOf Me.MyMouseMove
        AddHandler ACPayee.MouseUp, AddressOf Me.MyMouseUp
        AddHandler BearerCrossline.MouseDown, AddressOf Me.MyMouseClick
        AddHandler BearerCrossline.MouseMove, AddressOf Me.MyMouseMove
        AddHandler BearerCrossline.MouseUp, AddressOf Me.MyMouseUp
        AddHandler SignName.MouseDown, AddressOf Me.MyMouseClick
        AddHandler SignName.MouseMove, AddressOf Me.MyMouseMove
        AddHandler SignName.MouseUp, AddressOf Me.MyMouseUp
        AddHandler SignDesig.MouseDown, AddressOf Me.MyMouseClick
        AddHandler SignDesig.MouseMove, AddressOf Me.MyMouseMove
        AddHandler SignDesig.MouseUp, AddressOf Me.MyMouseUp
    End Sub

    ''' <summary>
    ''' Detaches the drag handlers from all eight fields. Removing a handler that was never attached
    ''' has no effect, and any exception is caught without action.
    ''' </summary>
    Private Sub RemoveHandlers()

        Try
            ' Release events if applicable.
            RemoveHandler ACPayee.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler ACPayee.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler ACPayee.MouseUp, AddressOf Me.MyMouseUp
            RemoveHandler Amount.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler Amount.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler Amount.MouseUp, AddressOf Me.MyMouseUp
            RemoveHandler AmountINWords.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler AmountINWords.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler AmountINWords.MouseUp, AddressOf Me.MyMouseUp
            RemoveHandler BearerCrossline.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler BearerCrossline.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler BearerCrossline.MouseUp, AddressOf Me.MyMouseUp
            RemoveHandler ChqDate.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler ChqDate.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler ChqDate.MouseUp, AddressOf Me.MyMouseUp
            RemoveHandler PAID_TO.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler PAID_TO.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler PAID_TO.MouseUp, AddressOf Me.MyMouseUp
            RemoveHandler SignDesig.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler SignDesig.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler SignDesig.MouseUp, AddressOf Me.MyMouseUp
            RemoveHandler SignName.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler SignName.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler SignName.MouseUp, AddressOf Me.MyMouseUp

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs however the form is closed, including by Escape in ProcessCmdKey. On Yes it rebuilds
    ''' Position from the visible fields. If no field is visible the table is empty, the user is
    ''' told there is nothing to save, and WantToSave is cleared. Any exception leaves the flags as
    ''' they were at that point.
    ''' </summary>
    Private Sub frmCheque_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            With clsMSG
                If MessageBox.Show(.fnWantToSave, "FA", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    blnWantToSave = True
                    ' FnGetPostions always creates a new table through SetUpdt, so the IsNot
                    ' Nothing test below always passes when this call succeeds.
                    DtPosition = FnGetPostions()
                    If DtPosition IsNot Nothing Then
                        If DtPosition.Rows.Count = 0 Then
                            MessageBox.Show(.fnNoDetails, "FA", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            blnWantToSave = False
                        End If
                    End If
                Else
                    blnWantToSave = False
                End If
            End With

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Runs the same loading routine that Form1_Load calls.
    ''' </summary>
    Private Sub bgrLongProcess_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        prcLoadForm()
    End Sub

    Private Sub bgrLongProcess_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

    End Sub


    ''' <summary>
    ''' Shows the shortcut keys on each field. The Ctrl shortcuts listed for ACPayee are handled in
    ''' ProcessCmdKey. The single-letter keys for the other fields are split: F and Delete are
    ''' handled in ProcessCmdKey, and E and D in each field's own KeyDown handler.
    ''' </summary>
    Private Sub prcSetToolTip()
        Try
            With Me.ttHint
                .SetToolTip(ACPayee, "Ctrl + A = Font" & vbCrLf & "Ctrl + D = Disable" & vbCrLf & "Ctrl + U = Enable" & vbCrLf & "Ctrl + S = Setting" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(PAID_TO, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(ChqDate, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(Amount, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(AmountINWords, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(SignDesig, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(SignName, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(BearerCrossline, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .IsBalloon = False
                .ToolTipIcon = ToolTipIcon.Info
                .ToolTipTitle = "Shortcut Keys"
                .UseAnimation = False
                .UseFading = False
                .BackColor = Color.WhiteSmoke

            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the numeric key code of every key the form's KeyDown event receives.
    ''' </summary>
    Private Sub frmCheque_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        MessageBox.Show("Key Data : " & e.KeyCode)
    End Sub

    ''' <summary>
    ''' Scales a form by the ratio of its horizontal resolution to 96. At 96 or below the ratio
    ''' stays 0, so callers must check the resolution first, as Form1_Load does.
    ''' </summary>
    Sub ScaleForm(ByVal WindowsForm As Form)
        Dim sngRatio As Single

        '---find appropriate Scale ratio---
        Using ObjG As Graphics = WindowsForm.CreateGraphics
            ' Example: at 120 the ratio is 1.25, and at 144 it is 1.5.
            If ObjG.DpiX > 96 Then
                sngRatio = ObjG.DpiX / 96
            End If

            ' The form is scaled here only when its design-time auto-scale dimensions equal the
            ' current ones.
            If WindowsForm.AutoScaleDimensions() = WindowsForm.CurrentAutoScaleDimensions() Then
                WindowsForm.Scale(sngRatio)
            End If
        End Using

    End Sub
   
    ''' <summary>
    ''' Scales the form on high-resolution screens and then sets up the fields. Position and
    ''' FilteredString must already be set at this point to have any effect.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Using currentGraphics As Graphics = Me.CreateGraphics()
            If currentGraphics.DpiX > 96.0F Then
                ScaleForm(Me)
            End If
        End Using
        prcLoadForm()

    End Sub

    ''' <summary>
    ''' Decides which fields are visible, sets the tooltips and chooses whether the fields can be
    ''' dragged. Any exception stops the remaining steps without a message.
    ''' </summary>
    Private Sub prcLoadForm()
        Try
            If strFilteredString <> "" Then
                ' Example: "Amount | ChqDate" splits into "Amount " and " ChqDate". Both match
                ' after trimming, so only those two fields stay visible. Unknown tokens are
                ' ignored, and repeated tokens do no harm.
                strShowControls = strFilteredString.Split("|")
                ACPayee.Visible = False
                Amount.Visible = False
                AmountINWords.Visible = False
                BearerCrossline.Visible = False
                ChqDate.Visible = False
                PAID_TO.Visible = False
                SignDesig.Visible = False
                SignName.Visible = False
                Dim n As Integer
                For n = 0 To strShowControls.Length - 1
                    ' The token must include the double quotes, that is "A/C Payee" in quotes, to
                    ' show ACPayee.
                    If Trim(strShowControls(n)) = """A/C Payee""" Then
                        ACPayee.Visible = True
                    End If
                    If Trim(strShowControls(n)) = "Amount" Then
                        Amount.Visible = True
                    End If
                    If Trim(strShowControls(n)) = "AmountINWords" Then
                        AmountINWords.Visible = True
                    End If
                    If Trim(strShowControls(n)) = "BearerCrossline" Then
                        BearerCrossline.Visible = True
                    End If
                    If Trim(strShowControls(n)) = "ChqDate" Then
                        ChqDate.Visible = True
                    End If
                    If Trim(strShowControls(n)) = "PAID_TO" Then
                        PAID_TO.Visible = True
                    End If
                    If Trim(strShowControls(n)) = "SignDesig" Then
                        SignDesig.Visible = True
                    End If
                    If Trim(strShowControls(n)) = "SignName" Then
                        SignName.Visible = True
                    End If

                Next
            Else
                ' With no filter, six fields are shown. SignDesig and SignName keep whatever
                ' visibility they already have.
                ACPayee.Visible = True
                Amount.Visible = True
                AmountINWords.Visible = True
                BearerCrossline.Visible = True
                ChqDate.Visible = True
                PAID_TO.Visible = True
            End If


            prcSetToolTip()

            ' A Position table that has rows means the layout is already fixed, so dragging is
            ' turned off. An empty table turns dragging on. When Position is Nothing, neither
            ' branch runs and no field drags until E or Ctrl+U is pressed.
            If DtPosition IsNot Nothing Then
                If DtPosition.Rows.Count > 0 Then
                    RemoveHandlers()
                Else
                    AddHandlers()
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub
  
    ''' <summary>
    ''' Sizes the form so that its client area holds the cheque area plus the rulers, and sets the
    ''' ruler scale to match the unit. InitializeComponent must run first, because the ruler sizes
    ''' are read from the designer-created controls.
    ''' </summary>
    Public Sub New(ByVal Height As Double, ByVal width As Double, ByVal unit As units)
        Dim grFX As Graphics
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        grFX = Me.CreateGraphics

        DpiX = grFX.DpiX
        grFX.Dispose()

        ' The ruler thicknesses are captured once here and reused as offsets by dragging, saving
        ' and applying a layout.
        dblWidth = RLeft.Width
        dblHeight = RTop.Height
        dblClientheight = Convet(Height, unit)
        dblClientWidth = Convet(width, unit)

        ' Example: at 96 dpi a cheque 3.5 inches high is 336 pixels; with a 20-pixel top ruler the
        ' form height becomes 356 before the border is added.
        Me.Height = dblClientheight + dblHeight
        Me.Width = dblClientWidth + dblWidth
        ' The difference between the outer size and the client size is the title bar and border.
        ' Adding it once gives a client area of the requested size; in the example, a 39-pixel
        ' frame makes the height 395 and the client height 356.
        Me.Height = Me.Height + (Me.Height - Me.ClientSize.Height)
        Me.Width = Me.Width + (Me.Width - Me.ClientSize.Width)

        ' Any other unit value leaves both rulers on their existing scale.
        Select Case unit
            Case frmCheque.units.Inches
                RTop.ScaleMode = enumScaleMode.Inch
                RLeft.ScaleMode = enumScaleMode.Inch
            Case frmCheque.units.cm
                RTop.ScaleMode = enumScaleMode.Centimeter
                RLeft.ScaleMode = enumScaleMode.Centimeter
        End Select
    End Sub

    ''' <summary>
    ''' Turns a length into pixels: centimetres are multiplied by DpiX/2.54 and inches by DpiX.
    ''' Example at 96 dpi: 20 cm gives about 755.9, and 3.5 in gives 336. Any other unit returns the
    ''' value unchanged. The return type is Object.
    ''' </summary>
    Public Function Convet(ByVal dbl As Double, ByVal unit As units)
        Select Case unit
            Case frmCheque.units.cm
                Return (dbl * (DpiX / 2.54))
            Case frmCheque.units.Inches
                Return dbl * DpiX
            Case Else
                Return dbl
        End Select
    End Function

    ''' <summary>
    ''' Builds a new Position table with one row for each visible field, in a fixed field order, and
    ''' returns it. Hidden fields, including those removed with Delete, produce no row. RefID is
    ''' left empty.
    ''' </summary>
    Public Function FnGetPostions()
        Dim drNRow As DataRow
        ' This discards whatever table Position held before, including any rows passed in by the
        ' caller.
        SetUpdt()
        If PAID_TO.Visible = True Then
            drNRow = DtPosition.NewRow
            With drNRow
                ' The row stores the field's Text, while FnSetPostion looks fields up by control
                ' name with Controls.Find.
                .Item("Obj_Name") = PAID_TO.Text
                ' Positions are stored relative to the inner corner of the rulers. Example: top
                ' ruler 20 and field Top 120 gives Obj_Top 100.
                .Item("Obj_Top") = PAID_TO.Top - dblHeight
                .Item("Obj_Left") = PAID_TO.Left - dblWidth
                .Item("Obj_FontName") = PAID_TO.Font.Name
                .Item("Obj_FontSize") = PAID_TO.Font.Size
                ' Only a single, unmixed style matches. A combined style such as bold italic
                ' matches none of these branches and leaves Obj_FontStyle empty, which
                ' FnSetPostion reads back as regular.
                If PAID_TO.Font.Style = FontStyle.Bold Then
                    .Item("Obj_FontStyle") = 1
                ElseIf PAID_TO.Font.Style = FontStyle.Italic Then
                    .Item("Obj_FontStyle") = 2
                ElseIf PAID_TO.Font.Style = FontStyle.Regular Then
                    .Item("Obj_FontStyle") = 0
                ElseIf PAID_TO.Font.Style = FontStyle.Strikeout Then
                    .Item("Obj_FontStyle") = 8
                ElseIf PAID_TO.Font.Style = FontStyle.Underline Then
                    .Item("Obj_FontStyle") = 4
                End If
            End With
            DtPosition.Rows.Add(drNRow)
        End If

        ' Same layout as the PAID_TO row: stored text, position minus the ruler offsets, and font
        ' name, size and style code.
        If ChqDate.Visible = True Then
            drNRow = DtPosition.NewRow
            With drNRow
                .Item("Obj_Name") = ChqDate.Text
                .Item("Obj_Top") = ChqDate.Top - dblHeight
                .Item("Obj_Left") = ChqDate.Left - dblWidth
                .Item("Obj_FontName") = ChqDate.Font.Name
                .Item("Obj_FontSize") = ChqDate.Font.Size
                If ChqDate.Font.Style = FontStyle.Bold Then
                    .Item("Obj_FontStyle") = 1
                ElseIf ChqDate.Font.Style = FontStyle.Italic Then
                    .Item("Obj_FontStyle") = 2
                ElseIf ChqDate.Font.Style = FontStyle.Regular Then
                    .Item("Obj_FontStyle") = 0
                ElseIf ChqDate.Font.Style = FontStyle.Strikeout Then
                    .Item("Obj_FontStyle") = 8
                ElseIf ChqDate.Font.Style = FontStyle.Underline Then
                    .Item("Obj_FontStyle") = 4
                End If
            End With
            DtPosition.Rows.Add(drNRow)
        End If

        If Amount.Visible = True Then
            drNRow = DtPosition.NewRow
            With drNRow
                .Item("Obj_Name") = Amount.Text
                .Item("Obj_Top") = Amount.Top - dblHeight
                .Item("Obj_Left") = Amount.Left - dblWidth
                .Item("Obj_FontName") = Amount.Font.Name
                .Item("Obj_FontSize") = Amount.Font.Size
                If Amount.Font.Style = FontStyle.Bold Then
                    .Item("Obj_FontStyle") = 1
                ElseIf Amount.Font.Style = FontStyle.Italic Then
                    .Item("Obj_FontStyle") = 2
                ElseIf Amount.Font.Style = FontStyle.Regular Then
                    .Item("Obj_FontStyle") = 0
                ElseIf Amount.Font.Style = FontStyle.Strikeout Then
                    .Item("Obj_FontStyle") = 8
                ElseIf Amount.Font.Style = FontStyle.Underline Then
                    .Item("Obj_FontStyle") = 4
                End If
            End With
            DtPosition.Rows.Add(drNRow)
        End If

        If AmountINWords.Visible = True Then
            drNRow = DtPosition.NewRow
            With drNRow
                .Item("Obj_Name") = AmountINWords.Text
                .Item("Obj_Top") = AmountINWords.Top - dblHeight
                .Item("Obj_Left") = AmountINWords.Left - dblWidth
                .Item("Obj_FontName") = AmountINWords.Font.Name
                .Item("Obj_FontSize") = AmountINWords.Font.Size
                If AmountINWords.Font.Style = FontStyle.Bold Then
                    .Item("Obj_FontStyle") = 1
                ElseIf AmountINWords.Font.Style = FontStyle.Italic Then
                    .Item("Obj_FontStyle") = 2
                ElseIf AmountINWords.Font.Style = FontStyle.Regular Then
                    .Item("Obj_FontStyle") = 0
                ElseIf AmountINWords.Font.Style = FontStyle.Strikeout Then
                    .Item("Obj_FontStyle") = 8
                ElseIf AmountINWords.Font.Style = FontStyle.Underline Then
                    .Item("Obj_FontStyle") = 4
                End If
            End With
            DtPosition.Rows.Add(drNRow)
        End If

        ' ForeColor, rotation angle and size set through the font or settings dialogs are not
        ' written to any row; only position and font are.
        If ACPayee.Visible = True Then
            drNRow = DtPosition.NewRow
            With drNRow
                .Item("Obj_Name") = ACPayee.Text
                .Item("Obj_Top") = ACPayee.Top - dblHeight
                .Item("Obj_Left") = ACPayee.Left - dblWidth
                .Item("Obj_FontName") = ACPayee.Font.Name
                .Item("Obj_FontSize") = ACPayee.Font.Size
                If ACPayee.Font.Style = FontStyle.Bold Then
                    .Item("Obj_FontStyle") = 1
                ElseIf ACPayee.Font.Style = FontStyle.Italic Then
                    .Item("Obj_FontStyle") = 2
                ElseIf ACPayee.Font.Style = FontStyle.Regular Then
                    .Item("Obj_FontStyle") = 0
                ElseIf ACPayee.Font.Style = FontStyle.Strikeout Then
                    .Item("Obj_FontStyle") = 8
                ElseIf ACPayee.Font.Style = FontStyle.Underline Then
                    .Item("Obj_FontStyle") = 4
                End If
            End With
            DtPosition.Rows.Add(drNRow)
        End If

        If BearerCrossline.Visible = True Then
            drNRow = DtPosition.NewRow
            With drNRow
                .Item("Obj_Name") = BearerCrossline.Text
                .Item("Obj_Top") = BearerCrossline.Top - dblHeight
                .Item("Obj_Left") = BearerCrossline.Left - dblWidth
                .Item("Obj_FontName") = BearerCrossline.Font.Name
                .Item("Obj_FontSize") = BearerCrossline.Font.Size
                If BearerCrossline.Font.Style = FontStyle.Bold Then
                    .Item("Obj_FontStyle") = 1
                ElseIf BearerCrossline.Font.Style = FontStyle.Italic Then
                    .Item("Obj_FontStyle") = 2
                ElseIf BearerCrossline.Font.Style = FontStyle.Regular Then
                    .Item("Obj_FontStyle") = 0
                ElseIf BearerCrossline.Font.Style = FontStyle.Strikeout Then
                    .Item("Obj_FontStyle") = 8
                ElseIf BearerCrossline.Font.Style = FontStyle.Underline Then
                    .Item("Obj_FontStyle") = 4
                End If
            End With
            DtPosition.Rows.Add(drNRow)
        End If

        ' SignName and SignDesig produce rows only when visible, and the default branch of
        ' prcLoadForm does not change their visibility.
        If SignName.Visible = True Then
            drNRow = DtPosition.NewRow
            With drNRow
                .Item("Obj_Name") = SignName.Text
                .Item("Obj_Top") = SignName.Top - dblHeight
                .Item("Obj_Left") = SignName.Left - dblWidth
                .Item("Obj_FontName") = SignName.Font.Name
                .Item("Obj_FontSize") = SignName.Font.Size
                If SignName.Font.Style = FontStyle.Bold Then
                    .Item("Obj_FontStyle") = 1
                ElseIf SignName.Font.Style = FontStyle.Italic Then
                    .Item("Obj_FontStyle") = 2
                ElseIf SignName.Font.Style = FontStyle.Regular Then
                    .Item("Obj_FontStyle") = 0
                ElseIf SignName.Font.Style = FontStyle.Strikeout Then
                    .Item("Obj_FontStyle") = 8
                ElseIf SignName.Font.Style = FontStyle.Underline Then
                    .Item("Obj_FontStyle") = 4
                End If
            End With
            DtPosition.Rows.Add(drNRow)
        End If

        If SignDesig.Visible = True Then
            drNRow = DtPosition.NewRow
            With drNRow
                .Item("Obj_Name") = SignDesig.Text
                .Item("Obj_Top") = SignDesig.Top - dblHeight
                .Item("Obj_Left") = SignDesig.Left - dblWidth
                .Item("Obj_FontName") = SignDesig.Font.Name
                .Item("Obj_FontSize") = SignDesig.Font.Size
                If SignDesig.Font.Style = FontStyle.Bold Then
                    .Item("Obj_FontStyle") = 1
                ElseIf SignDesig.Font.Style = FontStyle.Italic Then
                    .Item("Obj_FontStyle") = 2
                ElseIf SignDesig.Font.Style = FontStyle.Regular Then
                    .Item("Obj_FontStyle") = 0
                ElseIf SignDesig.Font.Style = FontStyle.Strikeout Then
                    .Item("Obj_FontStyle") = 8
                ElseIf SignDesig.Font.Style = FontStyle.Underline Then
                    .Item("Obj_FontStyle") = 4
                End If
            End With
            DtPosition.Rows.Add(drNRow)
        End If

        ' Returns the same table that is now held in Position.
        Return DtPosition


    End Function

    ''' <summary>
    ''' Applies each row of Position to the form. For each row it finds the child control with the
    ''' row's name, moves it back out by the ruler offsets, and replaces its font when a font name
    ''' is present. Does nothing when Position is Nothing.
    ''' </summary>
    Public Sub FnSetPostion()
        Dim strObj_FontName As String
        Dim sngObj_FontSize As Single
        Dim intObj_FontStyle As Integer
        Dim strObj_Name As String
        Dim intObj_Top As Integer
        Dim intObj_Left As Integer
        If DtPosition Is Nothing Then Exit Sub

        Dim drRow As DataRow
        Dim fntControls As Font
        Dim fstStyle As FontStyle
        For x As Integer = 0 To DtPosition.Rows.Count - 1
            drRow = DtPosition.Rows(x)
            strObj_Name = drRow.Item("Obj_Name")
            ' Obj_Name, Obj_Top and Obj_Left must not be null; a null value cannot be converted
            ' and the loop stops with an exception.
            intObj_Top = drRow.Item("Obj_Top")
            intObj_Left = drRow.Item("Obj_Left")

            ' IIf evaluates both branches, which is harmless here because reading a null item
            ' returns DBNull rather than failing.
            strObj_FontName = IIf(IsDBNull(drRow.Item("Obj_FontName")), "", drRow.Item("Obj_FontName"))
            sngObj_FontSize = IIf(IsDBNull(drRow.Item("Obj_FontSize")), 0, drRow.Item("Obj_FontSize"))
            intObj_FontStyle = IIf(IsDBNull(drRow.Item("Obj_FontStyle")), 0, drRow.Item("Obj_FontStyle"))
            ' Turns the numeric codes written by FnGetPostions back into font styles: 0 regular, 1
            ' bold, 2 italic, 4 underline, 8 strikeout.
            If intObj_FontStyle = 1 Then
                fstStyle = FontStyle.Bold
            ElseIf intObj_FontStyle = 2 Then
                fstStyle = FontStyle.Italic
            ElseIf intObj_FontStyle = 0 Then
                fstStyle = FontStyle.Regular
            ElseIf intObj_FontStyle = 8 Then
                fstStyle = FontStyle.Strikeout
            ElseIf intObj_FontStyle = 4 Then
                fstStyle = FontStyle.Underline
            End If
            ' An empty or missing font name leaves the control's font unchanged.
            If strObj_FontName <> "" Then
                fntControls = New Font(strObj_FontName, sngObj_FontSize, fstStyle)
            End If

            ' Searches only the form's direct children. When no control has that name, the row is
            ' skipped without any message.
            Dim cn As Control() = Me.Controls.Find(strObj_Name, False)

            If cn.Length > 0 Then
                With cn(0)
                    ' Adds back the ruler offsets removed when the position was saved, for example
                    ' Obj_Top 100 plus a 20-pixel ruler gives Top 120.
                    .Top = intObj_Top + dblHeight
                    .Left = intObj_Left + dblWidth
                    If strObj_FontName <> "" Then .Font = fntControls
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces Position with an empty table that has the layout columns.
    ''' </summary>
    Public Sub SetUpdt()
        DtPosition = New DataTable
        With DtPosition.Columns
            .Add("RefID", GetType(Integer))
            .Add("Obj_Name", GetType(String))
            .Add("Obj_Top", GetType(Integer))
            .Add("Obj_Left", GetType(Integer))
            .Add("Obj_FontName", GetType(String))
            ' Font size is held as a whole number and the style code as text; FnSetPostion
            ' converts both back when it reads them.
            .Add("Obj_FontSize", GetType(Integer))
            .Add("Obj_FontStyle", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Handles the form's shortcut keys before the focused control sees them. blnResult is never
    ''' set to True, so the function returns False for every key and each key continues through
    ''' normal processing, including the focused field's KeyDown handler. Any exception is caught,
    ''' and False is returned.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim blnResult As Boolean
        Try
            ' Delete hides the focused field, chosen by control name, so FnGetPostions will leave
            ' it out. If no control has focus, ActiveControl is Nothing and the name test throws,
            ' which the Catch absorbs.
            If keyData = Keys.Delete Then
                If Me.ActiveControl.Name = "ACPayee" Then
                    ACPayee.Visible = False
                ElseIf Me.ActiveControl.Name = "Amount" Then
                    Amount.Visible = False
                ElseIf Me.ActiveControl.Name = "AmountINWords" Then
                    AmountINWords.Visible = False
                ElseIf Me.ActiveControl.Name = "BearerCrossline" Then
                    BearerCrossline.Visible = False
                ElseIf Me.ActiveControl.Name = "ChqDate" Then
                    ChqDate.Visible = False
                ElseIf Me.ActiveControl.Name = "PAID_TO" Then
                    PAID_TO.Visible = False
                ElseIf Me.ActiveControl.Name = "SignDesig" Then
                    SignDesig.Visible = False
                ElseIf Me.ActiveControl.Name = "SignName" Then
                    SignName.Visible = False
                End If

            ElseIf keyData = (Keys.Control Or Keys.A) Then

                ' Ctrl+A edits ACPayee's font and colour, whichever control has focus. Changes are
                ' applied only on OK.
                Dim dlgACPayee As New FontDialog
                With dlgACPayee
                    .Color = ACPayee.ForeColor
                    .Font = ACPayee.Font
                    .ShowColor = True
                    .ShowEffects = True
                    .AllowSimulations = True
                    .ShowApply = False
                End With
                If dlgACPayee.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ACPayee.ForeColor = dlgACPayee.Color
                    ACPayee.Font = dlgACPayee.Font
                End If
                dlgACPayee.Dispose()
                dlgACPayee = Nothing
            ElseIf keyData = Keys.F Then

                ' F opens a font and colour dialog for the focused field, chosen by its control
                ' name, starting from that field's current font and colour.
                Dim dlgFnt As New FontDialog

                If Me.ActiveControl.Name = "ACPayee" Then

                    With dlgFnt
                        .Color = ACPayee.ForeColor
                        .Font = ACPayee.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                    End With
                    If dlgFnt.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ACPayee.ForeColor = dlgFnt.Color
                        ACPayee.Font = dlgFnt.Font
                    End If
                    dlgFnt.Dispose()
                    dlgFnt = Nothing
                ElseIf Me.ActiveControl.Name = "Amount" Then
                    With dlgFnt
                        .Color = Amount.ForeColor
                        .Font = Amount.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                    End With
                    If dlgFnt.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Amount.ForeColor = dlgFnt.Color
                        Amount.Font = dlgFnt.Font
                    End If
                    dlgFnt.Dispose()
                    dlgFnt = Nothing
                ElseIf Me.ActiveControl.Name = "AmountINWords" Then
                    With dlgFnt
                        .Color = AmountINWords.ForeColor
                        .Font = AmountINWords.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                    End With
                    If dlgFnt.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        AmountINWords.ForeColor = dlgFnt.Color
                        AmountINWords.Font = dlgFnt.Font
                    End If
                    dlgFnt.Dispose()
                    dlgFnt = Nothing
                ElseIf Me.ActiveControl.Name = "BearerCrossline" Then
                    With dlgFnt
                        .Color = BearerCrossline.ForeColor
                        .Font = BearerCrossline.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                    End With
                    If dlgFnt.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        BearerCrossline.ForeColor = dlgFnt.Color
                        BearerCrossline.Font = dlgFnt.Font
                    End If
                    dlgFnt.Dispose()
                    dlgFnt = Nothing
                ElseIf Me.ActiveControl.Name = "ChqDate" Then
                    With dlgFnt
                        .Color = ChqDate.ForeColor
                        .Font = ChqDate.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                    End With
                    If dlgFnt.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ChqDate.ForeColor = dlgFnt.Color
                        ChqDate.Font = dlgFnt.Font
                    End If
                    dlgFnt.Dispose()
                    dlgFnt = Nothing
                ElseIf Me.ActiveControl.Name = "PAID_TO" Then
                    With dlgFnt
                        .Color = PAID_TO.ForeColor
                        .Font = PAID_TO.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                    End With
                    If dlgFnt.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        PAID_TO.ForeColor = dlgFnt.Color
                        PAID_TO.Font = dlgFnt.Font
                    End If
                    dlgFnt.Dispose()
                    dlgFnt = Nothing
                ElseIf Me.ActiveControl.Name = "SignDesig" Then
                    With dlgFnt
                        .Color = SignDesig.ForeColor
                        .Font = SignDesig.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                    End With
                    If dlgFnt.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        SignDesig.ForeColor = dlgFnt.Color
                        SignDesig.Font = dlgFnt.Font
                    End If
                    dlgFnt.Dispose()
                    dlgFnt = Nothing
                ElseIf Me.ActiveControl.Name = "SignName" Then
                    With dlgFnt
                        .Color = SignName.ForeColor
                        .Font = SignName.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                    End With
                    If dlgFnt.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        SignName.ForeColor = dlgFnt.Color
                        SignName.Font = dlgFnt.Font
                    End If
                    dlgFnt.Dispose()
                    dlgFnt = Nothing
                End If

            ElseIf keyData = (Keys.Control Or Keys.D) Then
                ' Ctrl+D turns off dragging for ACPayee only.
                RemoveHandler ACPayee.MouseDown, AddressOf Me.MyMouseClick
                RemoveHandler ACPayee.MouseMove, AddressOf Me.MyMouseMove
                RemoveHandler ACPayee.MouseUp, AddressOf Me.MyMouseUp
            ElseIf keyData = (Keys.Control Or Keys.U) Then
                ' Ctrl+U removes the handlers before adding them again, so pressing it twice does
                ' not attach them twice.
                RemoveHandler ACPayee.MouseDown, AddressOf Me.MyMouseClick
                RemoveHandler ACPayee.MouseMove, AddressOf Me.MyMouseMove
                RemoveHandler ACPayee.MouseUp, AddressOf Me.MyMouseUp
                AddHandler ACPayee.MouseDown, AddressOf Me.MyMouseClick
                AddHandler ACPayee.MouseMove, AddressOf Me.MyMouseMove
                AddHandler ACPayee.MouseUp, AddressOf Me.MyMouseUp
            ElseIf keyData = (Keys.Control Or Keys.S) Then
                ' Ctrl+S copies ACPayee's rotation, height and width into the settings dialog and
                ' places it 2 pixels to the right of ACPayee.
                intsSetting = New frmSetting
                With intsSetting
                    .RotatingAngle = Me.ACPayee.rotationAngle
                    .THeight = Me.ACPayee.Height
                    .TWidth = Me.ACPayee.Width
                    .Location = New Point(Me.ACPayee.Left + Me.ACPayee.Width + 2, Me.ACPayee.Top)
                    ' After the modal dialog closes, its values are copied back to ACPayee however
                    ' it was dismissed.
                    .ShowDialog()

                    Me.ACPayee.rotationAngle = .RotatingAngle
                    Me.ACPayee.Height = .THeight
                    Me.ACPayee.Width = .TWidth
                End With
            ElseIf keyData = Keys.Escape Then
                ' Closing the form triggers the save prompt in frmCheque_FormClosed.
                Me.Close()
            End If
        Catch ex As Exception
            blnResult = False
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' E turns dragging on for this field, and D turns it off. E removes the handlers before adding
    ''' them so that repeated presses never attach them twice.
    ''' </summary>
    Private Sub PAID_TO_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PAID_TO.KeyDown
        If e.KeyCode = Keys.E Then
            RemoveHandler PAID_TO.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler PAID_TO.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler PAID_TO.MouseUp, AddressOf Me.MyMouseUp
            AddHandler PAID_TO.MouseDown, AddressOf Me.MyMouseClick
            AddHandler PAID_TO.MouseMove, AddressOf Me.MyMouseMove
            AddHandler PAID_TO.MouseUp, AddressOf Me.MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler PAID_TO.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler PAID_TO.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler PAID_TO.MouseUp, AddressOf Me.MyMouseUp
        End If
    End Sub

    ''' <summary>
    ''' Same E and D handling as PAID_TO_KeyDown, applied to Amount.
    ''' </summary>
    Private Sub Amount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Amount.KeyDown
        If e.KeyCode = Keys.E Then
            RemoveHandler Amount.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler Amount.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler Amount.MouseUp, AddressOf Me.MyMouseUp
            AddHandler Amount.MouseDown, AddressOf Me.MyMouseClick
            AddHandler Amount.MouseMove, AddressOf Me.MyMouseMove
            AddHandler Amount.MouseUp, AddressOf Me.MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler Amount.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler Amount.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler Amount.MouseUp, AddressOf Me.MyMouseUp
        End If
    End Sub

    ''' <summary>
    ''' Same E and D handling as PAID_TO_KeyDown, applied to AmountINWords.
    ''' </summary>
    Private Sub AmountINWords_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles AmountINWords.KeyDown
        If e.KeyCode = Keys.E Then
            RemoveHandler AmountINWords.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler AmountINWords.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler AmountINWords.MouseUp, AddressOf Me.MyMouseUp
            AddHandler AmountINWords.MouseDown, AddressOf Me.MyMouseClick
            AddHandler AmountINWords.MouseMove, AddressOf Me.MyMouseMove
            AddHandler AmountINWords.MouseUp, AddressOf Me.MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler AmountINWords.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler AmountINWords.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler AmountINWords.MouseUp, AddressOf Me.MyMouseUp
        End If
    End Sub

    ''' <summary>
    ''' Same E and D handling as PAID_TO_KeyDown, applied to BearerCrossline.
    ''' </summary>
    Private Sub BearerCrossline_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BearerCrossline.KeyDown
        If e.KeyCode = Keys.E Then
            RemoveHandler BearerCrossline.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler BearerCrossline.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler BearerCrossline.MouseUp, AddressOf Me.MyMouseUp
            AddHandler BearerCrossline.MouseDown, AddressOf Me.MyMouseClick
            AddHandler BearerCrossline.MouseMove, AddressOf Me.MyMouseMove
            AddHandler BearerCrossline.MouseUp, AddressOf Me.MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler BearerCrossline.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler BearerCrossline.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler BearerCrossline.MouseUp, AddressOf Me.MyMouseUp
        End If
    End Sub

    ''' <summary>
    ''' Same E and D handling as PAID_TO_KeyDown, applied to ChqDate.
    ''' </summary>
    Private Sub ChqDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ChqDate.KeyDown
        If e.KeyCode = Keys.E Then
            RemoveHandler ChqDate.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler ChqDate.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler ChqDate.MouseUp, AddressOf Me.MyMouseUp
            AddHandler ChqDate.MouseDown, AddressOf Me.MyMouseClick
            AddHandler ChqDate.MouseMove, AddressOf Me.MyMouseMove
            AddHandler ChqDate.MouseUp, AddressOf Me.MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler ChqDate.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler ChqDate.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler ChqDate.MouseUp, AddressOf Me.MyMouseUp
        End If
    End Sub

    ''' <summary>
    ''' Same E and D handling as PAID_TO_KeyDown, applied to SignDesig.
    ''' </summary>
    Private Sub SignDesig_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SignDesig.KeyDown
        If e.KeyCode = Keys.E Then
            RemoveHandler SignDesig.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler SignDesig.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler SignDesig.MouseUp, AddressOf Me.MyMouseUp
            AddHandler SignDesig.MouseDown, AddressOf Me.MyMouseClick
            AddHandler SignDesig.MouseMove, AddressOf Me.MyMouseMove
            AddHandler SignDesig.MouseUp, AddressOf Me.MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler SignDesig.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler SignDesig.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler SignDesig.MouseUp, AddressOf Me.MyMouseUp
        End If
    End Sub

    ''' <summary>
    ''' Same E and D handling as PAID_TO_KeyDown, applied to SignName.
    ''' </summary>
    Private Sub SignName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SignName.KeyDown
        If e.KeyCode = Keys.E Then
            RemoveHandler SignName.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler SignName.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler SignName.MouseUp, AddressOf Me.MyMouseUp
            AddHandler SignName.MouseDown, AddressOf Me.MyMouseClick
            AddHandler SignName.MouseMove, AddressOf Me.MyMouseMove
            AddHandler SignName.MouseUp, AddressOf Me.MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler SignName.MouseDown, AddressOf Me.MyMouseClick
            RemoveHandler SignName.MouseMove, AddressOf Me.MyMouseMove
            RemoveHandler SignName.MouseUp, AddressOf Me.MyMouseUp
        End If
    End Sub
End Class
