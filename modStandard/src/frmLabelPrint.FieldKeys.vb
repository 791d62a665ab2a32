' Places and restyles the labels in Panel1 from stored layout rows, and reacts to keys pressed
' while one of those labels has focus. FnSetPostion walks dtPosition and moves each named control
' by its stored top and left plus the form-wide offsets dblHeight and dblWidth, building a font
' from the row when a font name is present. ProcessCmdKey looks at the focused control's Name:
' Delete hides it, F opens a font dialog for it, and Escape either clears the controls or closes
' the form. Controls created from rows flagged CreateObj are found in Panel1 by their Col_Name in
' both procedures. The KeyDown handlers for Company, Address, Tel and Email attach or detach three
' mouse handlers on E and D.
Imports LibBLPP

Partial Public Class frmLabelPrint
    Inherits System.Windows.Forms.Form

#Region "Vars"
    ''' <summary>
    ''' Each array has three elements, indexes 0 to 2, because a Visual Basic array bound is the
    ''' upper index, not the count.
    ''' </summary>
    Dim strNames(2) As String
    Dim strvalues(2) As String
    Dim inttype(2) As Integer
#End Region

#Region "Procedures"


    ''' <summary>
    ''' Moves the Panel1 control named by each row of dtPosition. Rows with Createobj False name the
    ''' control in Obj_Name and rows with Createobj True name it in Col_Name; apart from that, both
    ''' branches read and apply the same columns. A row whose name matches no direct child of Panel1
    ''' is skipped without error, because Find is called with searchAllChildren False and so does
    ''' not look inside nested containers.
    ''' </summary>
    Public Sub FnSetPostion()
        Dim Controlname As String
        Dim fontName As String
        Dim stySize As Single
        ' This and objFont are declared outside the loop and are set again for each row that needs
        ' them.
        Dim styStyle As FontStyle
        Dim FontStyle As Integer
        Dim Top, Left As Integer
        Dim objFont As Font
        Dim ColumnName As String
        ' With no table yet, the method returns before touching any control, so every control
        ' keeps its designer position.
        If dtPosition Is Nothing Then Exit Sub

        ' Rows are applied in table order, so if two rows name the same control, the later row's
        ' position and font are the ones that remain.
        For i As Integer = 0 To dtPosition.Rows.Count - 1
            If dtPosition.Rows(i)("Createobj") = False Then
                With dtPosition.Rows(i)
                    ColumnName = .Item("Obj_Name")
                    Top = .Item("Obj_Top")
                    Left = .Item("Obj_Left")
                    ' A DBNull font name becomes empty, a DBNull size becomes 0 and a DBNull style
                    ' becomes 0 (Regular). An empty name means the size and style are read but
                    ' never applied.
                    fontName = IIf(IsDBNull(.Item("Obj_FontName")) = True, "", .Item("Obj_FontName"))
                    stySize = IIf(IsDBNull(.Item("Obj_FontSize")) = True, 0, .Item("Obj_FontSize"))
                    ' When the column holds text, as the String column built by SetUpdt does, the
                    ' assignment converts it late-bound, so "1" becomes 1. Non-numeric text throws
                    ' InvalidCastException, which goes to the caller because this method has no
                    ' Try.
                    FontStyle = IIf(IsDBNull(.Item("Obj_FontStyle")) = True, 0, .Item("Obj_FontStyle"))

                    ' The stored codes are System.Drawing.FontStyle values. A code that combines
                    ' flags, such as 3, is converted to the matching combined style.
                    If FontStyle = 1 Then
                        styStyle = System.Drawing.FontStyle.Bold
                    ElseIf FontStyle = 2 Then
                        styStyle = System.Drawing.FontStyle.Italic
                    ElseIf FontStyle = 0 Then
                        styStyle = System.Drawing.FontStyle.Regular
                    ElseIf FontStyle = 8 Then
                        styStyle = System.Drawing.FontStyle.Strikeout
                    ElseIf FontStyle = 4 Then
                        styStyle = System.Drawing.FontStyle.Underline
                    Else
                        ' For example, 5 becomes Bold Or Underline, and 12 becomes Underline Or
                        ' Strikeout.
                        styStyle = CType(FontStyle, System.Drawing.FontStyle)
                    End If

                    ' With no font name, no font is built and the control keeps its current font.
                    If fontName <> "" Then
                        ' This Font constructor measures in points, so a size of 12 gives a
                        ' 12-point font. A row with a font name but a size of 0 makes the
                        ' constructor throw ArgumentException.
                        objFont = New Drawing.Font(fontName, stySize, styStyle)
                    End If
                End With

                ' Find matches names without regard to case and returns every match; only the
                ' first one is moved.
                Dim con() As Control = Panel1.Controls.Find(ColumnName, False)
                If con.Length > 0 Then
                    With con(0)
                        ' Example: Obj_Top 20 with dblHeight 15 puts the control at Top 35, and
                        ' Obj_Left 10 with dblWidth 0 leaves Left at 10.
                        .Top = Top + dblHeight
                        .Left = Left + dblWidth
                        ' The same fontName test guards this line, so a row without a font name
                        ' never applies objFont, which may still hold the font built for an
                        ' earlier row.
                        If fontName <> "" Then .Font = objFont
                    End With
                End If
            Else
                ' Same reading and placement as the branch above; only the control name comes from
                ' Col_Name instead of Obj_Name.
                With dtPosition.Rows(i)

                    ColumnName = .Item("Col_Name")
                    Top = .Item("Obj_Top")
                    Left = .Item("Obj_Left")
                    fontName = IIf(IsDBNull(.Item("Obj_FontName")) = True, "", .Item("Obj_FontName"))
                    stySize = IIf(IsDBNull(.Item("Obj_FontSize")) = True, 0, .Item("Obj_FontSize"))
                    FontStyle = IIf(IsDBNull(.Item("Obj_FontStyle")) = True, 0, .Item("Obj_FontStyle"))

                    If FontStyle = 1 Then
                        styStyle = System.Drawing.FontStyle.Bold
                    ElseIf FontStyle = 2 Then
                        styStyle = System.Drawing.FontStyle.Italic
                    ElseIf FontStyle = 0 Then
                        styStyle = System.Drawing.FontStyle.Regular
                    ElseIf FontStyle = 8 Then
                        styStyle = System.Drawing.FontStyle.Strikeout
                    ElseIf FontStyle = 4 Then
                        styStyle = System.Drawing.FontStyle.Underline
                    Else
                        styStyle = CType(FontStyle, System.Drawing.FontStyle)
                    End If

                    If fontName <> "" Then
                        objFont = New Drawing.Font(fontName, stySize, styStyle)
                    End If
                End With

                Dim con() As Control = Panel1.Controls.Find(ColumnName, False)
                If con.Length > 0 Then
                    With con(0)
                        .Top = Top + dblHeight
                        .Left = Left + dblWidth
                        If fontName <> "" Then .Font = objFont
                    End With
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces dtPosition with a new table that has seven columns and no rows, so earlier position
    ''' rows are dropped and FnSetPostion moves nothing until rows are added. Obj_FontStyle is a
    ''' String column, and FnSetPostion converts its text into the Integer style code.
    ''' </summary>
    Public Sub SetUpdt()
        dtPosition = New DataTable
        With dtPosition.Columns
            .Add("RefID", GetType(System.Int32))
            .Add("Obj_Name", GetType(System.String))
            .Add("Obj_Top", GetType(System.Int32))
            .Add("Obj_Left", GetType(System.Int32))
            .Add("Obj_FontName", GetType(System.String))
            .Add("Obj_FontSize", GetType(System.Int32))
            .Add("Obj_FontStyle", GetType(System.String))
        End With
    End Sub
#End Region


    ''' <summary>
    ''' Runs before the focused control sees a key and dispatches on the exact key combination in
    ''' keyData and on the focused control's Name. No path returns True, because a Visual Basic
    ''' function that ends without Return yields False. Every key, including Delete, F and Escape,
    ''' therefore still goes on to the form's normal key processing. The Catch gives the same False
    ''' result when an exception occurs, for example when ActiveControl is Nothing or a Col_Name is
    ''' missing from Panel1.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Try
            ' The table is fetched on every key press the form processes, whether or not the key
            ' is one of those handled below.
            Dim dt As DataTable = fnGetDt()
            Dim ColumnName As String
            ' For Company, Address, Tel, Email, ImportedOn, PkdOn and Line1 to Line3, Delete hides
            ' the focused control, empties its paired text box and sets its Tag to the string
            ' "True".
            If keyData = Keys.Delete Then
                If Me.ActiveControl.Name = "Content" Then
                ElseIf Me.ActiveControl.Name = "Company" Then
                    Company.Visible = False
                    txtCompany.Text = ""
                    Company.Tag = "True"
                ElseIf Me.ActiveControl.Name = "Address" Then
                    Address.Visible = False
                    txtAddress.Text = ""
                    Address.Tag = "True"
                ElseIf Me.ActiveControl.Name = "Code" Then
                ElseIf Me.ActiveControl.Name = "Tel" Then
                    Tel.Visible = False
                    txtTelNo.Text = ""
                    Tel.Tag = "True"
                ElseIf Me.ActiveControl.Name = "Email" Then
                    Email.Visible = False
                    txtEmail.Text = ""
                    Email.Tag = "True"
                ElseIf Me.ActiveControl.Name = "Product" Then
                ElseIf Me.ActiveControl.Name = "Size" Then
                ElseIf Me.ActiveControl.Name = "Pkd" Then
                ElseIf Me.ActiveControl.Name = "ShortName" Then
                ElseIf Me.ActiveControl.Name = "MRP" Then
                ElseIf Me.ActiveControl.Name = "ImportedOn" Then
                    ImportedOn.Visible = False
                    txtImportedOn.Text = ""
                    ImportedOn.Tag = "True"
                ElseIf Me.ActiveControl.Name = "PkdOn" Then
                    PkdOn.Visible = False
                    txtPkdon.Text = ""
                    PkdOn.Tag = "True"
                ElseIf Me.ActiveControl.Name = "Line1" Then
                    Line1.Visible = False
                    txtLine1.Text = ""
                    Line1.Tag = "True"
                ElseIf Me.ActiveControl.Name = "Line2" Then
                    Line2.Visible = False
                    txtLine2.Text = ""
                    Line2.Tag = "True"
                ElseIf Me.ActiveControl.Name = "Line3" Then
                    Line3.Visible = False
                    txtLine3.Text = ""
                    Line3.Tag = "True"
                End If
                ' Controls created from rows flagged CreateObj True are checked after the fixed
                ' names, and the one matching the focused control is hidden and tagged the same
                ' way. Panel1.Controls(ColumnName) yields Nothing for a name that is not a direct
                ' key in Panel1, and the Catch then ends the call.
                For i As Integer = 0 To dt.Rows.Count - 1
                    If dt.Rows(i).Item("CreateObj") = True Then
                        ColumnName = dt.Rows(i).Item("Col_Name")

                        If Me.ActiveControl.Name = dt.Rows(i).Item("Col_Name") Then
                            Panel1.Controls(ColumnName).Visible = False
                            Panel1.Controls(ColumnName).Tag = "True"
                        End If
                    End If
                Next

            ElseIf keyData = (Keys.Control Or Keys.A) Then
            ElseIf keyData = Keys.F Then
                ' keyData equals Keys.F only for an unmodified F, so Shift+F or Ctrl+F opens no
                ' dialog. One FontDialog serves the whole key press. Each branch preloads it with
                ' the focused control's current color and font, so Cancel leaves both unchanged
                ' and OK replaces both together.
                Dim f As New FontDialog
                If Me.ActiveControl.Name = "Content" Then
                ElseIf Me.ActiveControl.Name = "Company" Then
                    With f
                        .Color = Company.ForeColor
                        .Font = Company.Font
                        ' The color list appears among the effects, so ShowColor and ShowEffects
                        ' are both set. With ShowApply False there is no Apply button, and changes
                        ' take effect only through OK.
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            Company.ForeColor = .Color
                            Company.Font = .Font
                        End If
                        .Dispose()
                    End With
                ElseIf Me.ActiveControl.Name = "Address" Then
                    With f
                        .Color = Address.ForeColor
                        .Font = Address.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            Address.ForeColor = .Color
                            Address.Font = .Font
                        End If
                        .Dispose()
                    End With
                ElseIf Me.ActiveControl.Name = "Code" Then
                ElseIf Me.ActiveControl.Name = "Tel" Then
                    With f
                        .Color = Tel.ForeColor
                        .Font = Tel.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            Tel.ForeColor = .Color
                            Tel.Font = .Font
                        End If
                        .Dispose()
                    End With
                ElseIf Me.ActiveControl.Name = "Email" Then
                    With f
                        .Color = Email.ForeColor
                        .Font = Email.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            Email.ForeColor = .Color
                            Email.Font = .Font
                        End If
                        .Dispose()
                    End With
                ElseIf Me.ActiveControl.Name = "ImportedOn" Then
                    With f
                        .Color = ImportedOn.ForeColor
                        .Font = ImportedOn.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            ImportedOn.ForeColor = .Color
                            ImportedOn.Font = .Font
                        End If
                        .Dispose()
                    End With
                ElseIf Me.ActiveControl.Name = "PkdOn" Then
                    With f
                        .Color = PkdOn.ForeColor
                        .Font = PkdOn.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            PkdOn.ForeColor = .Color
                            PkdOn.Font = .Font
                        End If
                        .Dispose()
                    End With
                ElseIf Me.ActiveControl.Name = "Line1" Then
                    With f
                        .Color = Line1.ForeColor
                        .Font = Line1.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            Line1.ForeColor = .Color
                            Line1.Font = .Font
                        End If
                        .Dispose()
                    End With
                ElseIf Me.ActiveControl.Name = "Line2" Then
                    With f
                        .Color = Line2.ForeColor
                        .Font = Line2.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            Line2.ForeColor = .Color
                            Line2.Font = .Font
                        End If
                        .Dispose()
                    End With
                ElseIf Me.ActiveControl.Name = "Line3" Then
                    With f
                        .Color = Line3.ForeColor
                        .Font = Line3.Font
                        .ShowColor = True
                        .ShowEffects = True
                        .AllowSimulations = True
                        .ShowApply = False
                        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            Line3.ForeColor = .Color
                            Line3.Font = .Font
                        End If
                        .Dispose()
                    End With
                ElseIf Me.ActiveControl.Name = "Product" Then
                ElseIf Me.ActiveControl.Name = "Size" Then
                ElseIf Me.ActiveControl.Name = "Pkd" Then
                ElseIf Me.ActiveControl.Name = "ShortName" Then
                ElseIf Me.ActiveControl.Name = "MRP" Then
                End If
                ' Same dialog for controls created from CreateObj rows, looked up in Panel1 by the
                ' row's Col_Name. A name that is absent there throws before the dialog opens, and
                ' the Catch returns False.
                For i As Integer = 0 To dt.Rows.Count - 1
                    If dt.Rows(i).Item("CreateObj") = True Then
                        ColumnName = dt.Rows(i).Item("Col_Name")

                        If Me.ActiveControl.Name = dt.Rows(i).Item("Col_Name") Then
                            With f
                                .Color = Panel1.Controls(ColumnName).ForeColor
                                .Font = Panel1.Controls(ColumnName).Font
                                .ShowColor = True
                                .ShowEffects = True
                                .AllowSimulations = True
                                .ShowApply = False
                                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                                    Panel1.Controls(ColumnName).ForeColor = .Color
                                    Panel1.Controls(ColumnName).Font = .Font
                                End If
                                .Dispose()
                            End With
                        End If
                    End If
                Next
            ElseIf keyData = (Keys.Control Or Keys.D) Then
            ElseIf keyData = (Keys.Control Or Keys.U) Then
            ElseIf keyData = (Keys.Control Or Keys.S) Then
            ElseIf keyData = Keys.Escape Then
                ' While cmbType is disabled, Escape calls prcClearControls and the form stays
                ' open. Only while cmbType is enabled does Escape close the form.
                If cmbType.Enabled = False Then
                    prcClearControls()
                Else
                    Me.Close()
                End If

            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Sub frmLabelPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' InitializeComponent must run first so the designer-created controls exist. After it, each
    ''' form instance gets its own ClsBLDaybook and clsMessages objects and keeps the passed
    ''' modStandard in modtd.
    ''' </summary>
    Public Sub New(ByVal blnPrintLogo As Boolean, ByVal modtd As modStandard)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        clsBlDaybook = New LibBLPP.ClsBLDaybook
        clsMSG = New libMessages.Personalpack.Messages.clsMessages

        Me.modtd = modtd

    End Sub

    Private Sub Content_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)


    End Sub

    Private Sub Company_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Company.KeyDown
        ' E attaches the three mouse handlers to this box and D detaches them. E first removes any
        ' set already attached, so only one set is ever attached. The key still reaches the box as
        ' typed text.
        If (e.KeyCode = Keys.E) Then
            RemoveHandler Company.MouseDown, AddressOf MyMouseClick
            RemoveHandler Company.MouseMove, AddressOf MyMouseMove
            RemoveHandler Company.MouseUp, AddressOf MyMouseUp
            AddHandler Company.MouseDown, AddressOf MyMouseClick
            AddHandler Company.MouseMove, AddressOf MyMouseMove
            AddHandler Company.MouseUp, AddressOf MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler Company.MouseDown, AddressOf MyMouseClick
            RemoveHandler Company.MouseMove, AddressOf MyMouseMove
            RemoveHandler Company.MouseUp, AddressOf MyMouseUp
        End If

    End Sub

    ''' <summary>
    ''' Works as Company_KeyDown does, for Address. KeyCode carries no modifier bits, so Shift+E or
    ''' Ctrl+E attaches the handlers just as a plain E does. D with nothing attached raises no
    ''' error, because RemoveHandler ignores a handler that is not attached.
    ''' </summary>
    Private Sub Address_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Address.KeyDown
        If (e.KeyCode = Keys.E) Then
            RemoveHandler Address.MouseDown, AddressOf MyMouseClick
            RemoveHandler Address.MouseMove, AddressOf MyMouseMove
            RemoveHandler Address.MouseUp, AddressOf MyMouseUp
            AddHandler Address.MouseDown, AddressOf MyMouseClick
            AddHandler Address.MouseMove, AddressOf MyMouseMove
            AddHandler Address.MouseUp, AddressOf MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler Address.MouseDown, AddressOf MyMouseClick
            RemoveHandler Address.MouseMove, AddressOf MyMouseMove
            RemoveHandler Address.MouseUp, AddressOf MyMouseUp
        End If


    End Sub

    Private Sub Size_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)


    End Sub

    Private Sub Pkd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub ShortName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub MRP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)


    End Sub

    ''' <summary>
    ''' Same E and D switch for Tel's mouse events. Each label's handlers are attached separately,
    ''' so attaching them on Tel leaves the other labels' handlers as they were.
    ''' </summary>
    Private Sub Tel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Tel.KeyDown
        If (e.KeyCode = Keys.E) Then
            RemoveHandler Tel.MouseDown, AddressOf MyMouseClick
            RemoveHandler Tel.MouseMove, AddressOf MyMouseMove
            RemoveHandler Tel.MouseUp, AddressOf MyMouseUp
            AddHandler Tel.MouseDown, AddressOf MyMouseClick
            AddHandler Tel.MouseMove, AddressOf MyMouseMove
            AddHandler Tel.MouseUp, AddressOf MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler Tel.MouseDown, AddressOf MyMouseClick
            RemoveHandler Tel.MouseMove, AddressOf MyMouseMove
            RemoveHandler Tel.MouseUp, AddressOf MyMouseUp
        End If


    End Sub

    ''' <summary>
    ''' Same switch for Email. ProcessCmdKey returns False, so this handler still receives keys that
    ''' ProcessCmdKey has already acted on, such as F after the font dialog closes; those keys match
    ''' neither branch here.
    ''' </summary>
    Private Sub Email_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Email.KeyDown
        If (e.KeyCode = Keys.E) Then
            RemoveHandler Email.MouseDown, AddressOf MyMouseClick
            RemoveHandler Email.MouseMove, AddressOf MyMouseMove
            RemoveHandler Email.MouseUp, AddressOf MyMouseUp
            AddHandler Email.MouseDown, AddressOf MyMouseClick
            AddHandler Email.MouseMove, AddressOf MyMouseMove
            AddHandler Email.MouseUp, AddressOf MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler Email.MouseDown, AddressOf MyMouseClick
            RemoveHandler Email.MouseMove, AddressOf MyMouseMove
            RemoveHandler Email.MouseUp, AddressOf MyMouseUp
        End If

    End Sub

    Private Sub Product_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub tlbAddEdit_mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub tlbAddEdit_mnuQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
