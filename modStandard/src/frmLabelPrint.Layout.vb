' Lays out a label-design form in which text controls sit on Panel1 beside two ruler controls,
' RTop and RLeft, and reads their positions and fonts back into the dtPosition table. prcNew sizes
' Panel1 from a label size in inches, centimetres or pixels, using the screen DPI it stores in
' DpiX for Convet. On load the form is scaled for high DPI, and prcLoadForm then shows only the
' controls named in strFilteredString. Mouse handlers are attached only when dtPosition has no
' rows. FnGetPostions appends one row per control that is not tagged "True", with offsets measured
' from the ruler edges.
Imports Lyquidity.UtilityLibrary.Controls

Partial Public Class frmLabelPrint
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Remove handler to all controls
    ''' </summary>
    Private Sub RemoveHandlers()
        ' Exceptions are swallowed, so a failure on one control silently skips the detach calls
        ' after it. Detaching a handler that was never attached does not raise in VB, so this may
        ' run whether or not AddHandlers ran first.
        Try
            ' ChqDate is detached here, but it gets no tooltip in prcSetToolTip and no row in
            ' FnGetPostions.
            RemoveHandler ChqDate.MouseDown, AddressOf MyMouseClick
            RemoveHandler ChqDate.MouseMove, AddressOf MyMouseMove
            RemoveHandler ChqDate.MouseUp, AddressOf MyMouseUp

            RemoveHandler Company.MouseDown, AddressOf MyMouseClick
            RemoveHandler Company.MouseMove, AddressOf MyMouseMove
            RemoveHandler Company.MouseUp, AddressOf MyMouseUp

            RemoveHandler Address.MouseDown, AddressOf MyMouseClick
            RemoveHandler Address.MouseMove, AddressOf MyMouseMove
            RemoveHandler Address.MouseUp, AddressOf MyMouseUp

            RemoveHandler Tel.MouseDown, AddressOf MyMouseClick
            RemoveHandler Tel.MouseMove, AddressOf MyMouseMove
            RemoveHandler Tel.MouseUp, AddressOf MyMouseUp

            RemoveHandler Email.MouseDown, AddressOf MyMouseClick
            RemoveHandler Email.MouseMove, AddressOf MyMouseMove
            RemoveHandler Email.MouseUp, AddressOf MyMouseUp

            RemoveHandler ImportedOn.MouseDown, AddressOf MyMouseClick
            RemoveHandler ImportedOn.MouseMove, AddressOf MyMouseMove
            RemoveHandler ImportedOn.MouseUp, AddressOf MyMouseUp

            RemoveHandler PkdOn.MouseDown, AddressOf MyMouseClick
            RemoveHandler PkdOn.MouseMove, AddressOf MyMouseMove
            RemoveHandler PkdOn.MouseUp, AddressOf MyMouseUp

            RemoveHandler Line1.MouseDown, AddressOf MyMouseClick
            RemoveHandler Line1.MouseMove, AddressOf MyMouseMove
            RemoveHandler Line1.MouseUp, AddressOf MyMouseUp

            RemoveHandler Line2.MouseDown, AddressOf MyMouseClick
            RemoveHandler Line2.MouseMove, AddressOf MyMouseMove
            RemoveHandler Line2.MouseUp, AddressOf MyMouseUp

            RemoveHandler Line3.MouseDown, AddressOf MyMouseClick
            RemoveHandler Line3.MouseMove, AddressOf MyMouseMove
            RemoveHandler Line3.MouseUp, AddressOf MyMouseUp


        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmLabelPrint_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' Reloads control visibility, tooltips and handlers through prcLoadForm. No Handles clause is
    ''' on this method, so it runs only if a BackgroundWorker is wired to it elsewhere.
    ''' </summary>
    Private Sub bgrLongProcess_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        prcLoadForm()
    End Sub

    Private Sub bgrLongProcess_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

    End Sub

    ''' <summary>
    ''' Set Tooltip text for all controls
    ''' </summary>
    Private Sub prcSetToolTip()
        Try

            ' Every label control except ChqDate gets the same list of shortcut keys as its
            ' tooltip.
            With ttHint

                .SetToolTip(Me.Company, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(Me.Address, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(Me.ImportedOn, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(Me.Tel, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(Me.Email, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(Me.PkdOn, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(Me.Line1, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(Me.Line2, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                .SetToolTip(Me.Line3, "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                ' These settings are applied to the shared ToolTip after the texts are set, and
                ' they apply to every control it serves.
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
    ''' Shows the pressed key's code in a message box each time a KeyDown reaches the form.
    ''' </summary>
    Private Sub frmLabelPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        MessageBox.Show("Key Data : " & e.KeyCode)
    End Sub

    ''' <summary>
    ''' Scale forms according to System DPI
    ''' </summary>
    Public Sub ScaleForm(ByVal WindowsForm As System.Windows.Forms.Form)
        ' The Graphics object is only used to read the horizontal DPI, and the Using block
        ' disposes it.
        Using g As Graphics = WindowsForm.CreateGraphics()
            Dim sngResiziRatio As Single = 1
            Dim sngDpi As Single
            ' The factor is set only above 96 DPI. For example, 120 DPI gives 1.25 and 144 DPI
            ' gives 1.5. Form1_Load calls this method only in that case.
            If g.DpiX > 96 Then
                sngDpi = g.DpiX / 96
            End If

            ' Scaling happens only when the designed AutoScaleDimensions equal the current ones,
            ' meaning the framework's own autoscaling would not resize the form.
            If (WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions) Then
                WindowsForm.Scale(sngDpi)
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Load form and get all positions
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The DPI check must come before prcLoadForm so that visibility and handlers are applied
        ' to the already scaled controls.
        Using g As Graphics = Me.CreateGraphics()

            If g.DpiX > 96 Then
                ScaleForm(Me)
            End If

        End Using

        ' prcClearControls runs last, after visibility, tooltips and handlers are set.
        prcLoadForm()
        prcClearControls()


    End Sub
    ''' <summary>
    ''' Get all controls to be shown in particular size of label
    ''' </summary>
    Private Sub prcLoadForm()
        Try
            Me.txtAddress.BorderStyle = BorderStyle.Fixed3D
            ' strFilteredString is a list of control keys separated by "|". An empty string skips
            ' filtering and shows all nine label controls.
            If strFilteredString <> "" Then
                ' The split pieces are kept in the shared strShowControls. Each piece is trimmed
                ' before it is compared, so for example "Company | Tel" shows Company and Tel and
                ' leaves Address and Email hidden.
                strShowControls = strFilteredString.Split("|"c)
                ' Only these four controls are hidden first. ImportedOn, PkdOn and Line1 to Line3
                ' keep whatever visibility they already had unless the list names them.
                Me.Company.Visible = False
                Me.Address.Visible = False
                Me.Tel.Visible = False
                Me.Email.Visible = False

                Dim ItemCount As Int32
                For ItemCount = 0 To strShowControls.Length - 1

                    ' The literal here includes the double-quote characters, so only an entry
                    ' written with quotes around Address matches it. A plain Address entry does
                    ' not.
                    If Trim(strShowControls(ItemCount)) = """Address""" Then
                        Me.Address.Visible = True
                    End If

                    ' Code, Content, MRP, Pkd, Product, ShortName and Size are matched, but they
                    ' change no control's visibility.
                    If Trim(strShowControls(ItemCount)) = "Code" Then

                    End If

                    If Trim(strShowControls(ItemCount)) = "Company" Then
                        Me.Company.Visible = True
                    End If

                    If Trim(strShowControls(ItemCount)) = "Content" Then

                    End If

                    If Trim(strShowControls(ItemCount)) = "Email" Then
                        Me.Email.Visible = True
                    End If

                    If Trim(strShowControls(ItemCount)) = "MRP" Then

                    End If

                    If Trim(strShowControls(ItemCount)) = "Pkd" Then

                    End If

                    If Trim(strShowControls(ItemCount)) = "Product" Then

                    End If

                    If Trim(strShowControls(ItemCount)) = "ShortName" Then

                    End If

                    If Trim(strShowControls(ItemCount)) = "Size" Then

                    End If

                    If Trim(strShowControls(ItemCount)) = "Tel" Then
                        Me.Tel.Visible = True
                    End If

                    If Trim(strShowControls(ItemCount)) = "ImportedOn" Then
                        Me.ImportedOn.Visible = True
                    End If
                    If Trim(strShowControls(ItemCount)) = "PkdOn" Then
                        Me.PkdOn.Visible = True
                    End If
                    If Trim(strShowControls(ItemCount)) = "Line1" Then
                        Me.Line1.Visible = True
                    End If
                    If Trim(strShowControls(ItemCount)) = "Line2" Then
                        Me.Line2.Visible = True
                    End If
                    If Trim(strShowControls(ItemCount)) = "Line3" Then
                        Me.Line3.Visible = True
                    End If

                Next

            Else

                ' With no filter, all nine label controls become visible. ChqDate is left as it
                ' is.
                Me.Company.Visible = True
                Me.Address.Visible = True
                Me.Tel.Visible = True
                Me.Email.Visible = True
                Me.ImportedOn.Visible = True
                Me.PkdOn.Visible = True
                Me.Line1.Visible = True
                Me.Line2.Visible = True
                Me.Line3.Visible = True

            End If

            prcSetToolTip()


            ' If dtPosition has rows, the mouse handlers are detached. If it has none, they are
            ' attached. If dtPosition is Nothing, neither happens.
            If dtPosition IsNot Nothing Then
                If dtPosition.Rows.Count > 0 Then
                    RemoveHandlers()
                Else
                    AddHandlers()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Get the size in respective units
    ''' </summary>
    Public Sub prcNew(ByVal Height As Double, ByVal width As Double, unit As units)
        ' The screen DPI is kept in DpiX because Convet reads it for every conversion. prcNew must
        ' therefore run before any call to Convet.
        Dim g As Graphics = Me.CreateGraphics()
        DpiX = g.DpiX
        ' dblWidth and dblHeight hold the thickness of the left and top rulers. Panel sizing and
        ' FnGetPostions both add or subtract these values, so the label origin sits at the inner
        ' corner of the rulers.
        dblWidth = RLeft.Width
        dblHeight = RTop.Height

        ' The label size becomes pixels. For example, 5 cm at 96 DPI is 5 × 96 / 2.54, about 189
        ' pixels, and 2 inches at 96 DPI is 192 pixels.
        dblClientheight = Convet(Height, unit)
        dblClientWidth = Convet(width, unit)

        ' The panel is given room for the label plus the ruler strip along its top and left edges.
        Panel1.Height = dblClientheight + dblHeight
        Panel1.Width = dblClientWidth + dblWidth

        ' The panel is grown by the difference between its outer and client size, which is the
        ' space its border takes. For example, a Height of 209 with a ClientSize.Height of 205
        ' becomes 213, so the client area keeps the label size plus the ruler strip.
        Panel1.Height = Panel1.Height + (Panel1.Height - Panel1.ClientSize.Height)
        Panel1.Width = Panel1.Width + (Panel1.Width - Panel1.ClientSize.Width)



        ' The rulers are switched to match the input unit. Any other unit leaves their ScaleMode
        ' unchanged.
        Select Case unit
            Case units.Inches
                RTop.ScaleMode = enumScaleMode.smInches
                RLeft.ScaleMode = enumScaleMode.smInches
            Case units.cm
                RTop.ScaleMode = enumScaleMode.smCentimetres
                RLeft.ScaleMode = enumScaleMode.smCentimetres
            Case Else

        End Select


    End Sub
    ''' <summary>
    ''' Conversion function to convert into desired units
    ''' </summary>
    Public Function Convet(ByVal dbl As Double, ByVal unit As units)

        ' The conversion uses the DpiX stored by prcNew. Centimetres are divided by 2.54 to get
        ' inches before multiplying, so 2.54 cm at 96 DPI gives 96. Any other unit is returned as
        ' given.
        Select Case unit
            Case units.cm
                Return dbl * (DpiX / 2.54)
            Case units.Inches
                Return dbl * DpiX
            Case Else
                Return dbl
        End Select

    End Function


    ''' <summary>
    ''' Get the list of all controls other than button and other printing information
    ''' </summary>
    Public Function FnGetPostions()
        ' Each Col_Name in the rows from fnGetDt must name a control directly inside Panel1.
        ' Otherwise the lookup returns Nothing and reading its properties throws.
        Dim dtAll As DataTable = fnGetDt()
        ' setzoomTo1 and SetUpdt run before any position is read, so the recorded values reflect
        ' the state they leave.
        setzoomTo1()
        SetUpdt()
        For i As Integer = 0 To dtAll.Rows.Count - 1
            ' Only rows flagged Createobj contribute. ObjName is read but does not feed the new
            ' row.
            If dtAll.Rows(i)("Createobj") = True Then
                Dim ObjName As String = dtAll.Rows(i)("Obj_Name")
                Dim controlName As String = dtAll.Rows(i)("Col_Name")
                Dim dr As DataRow = dtPosition.NewRow
                With dr
                    ' Obj_Name receives the control's displayed Text, not its name.
                    .Item("Obj_Name") = Panel1.Controls(controlName).Text
                    ' Positions are stored relative to the label origin. For example, a Top of 50
                    ' with a 25-pixel top ruler is stored as 25.
                    .Item("Obj_Top") = Panel1.Controls(controlName).Top - dblHeight
                    .Item("Obj_Left") = Panel1.Controls(controlName).Left - dblWidth
                    .Item("Obj_FontName") = Panel1.Controls(controlName).Font.Name
                    .Item("Obj_FontSize") = Panel1.Controls(controlName).Font.Size
                    ' The codes match the FontStyle enum values (Regular 0, Bold 1, Italic 2,
                    ' Underline 4, Strikeout 8). A combined style such as Bold plus Italic matches
                    ' no branch, so Obj_FontStyle is left unset.
                    If Panel1.Controls(controlName).Font.Style = FontStyle.Bold Then
                        .Item("Obj_FontStyle") = 1
                    ElseIf Panel1.Controls(controlName).Font.Style = FontStyle.Italic Then
                        .Item("Obj_FontStyle") = 2
                    ElseIf Panel1.Controls(controlName).Font.Style = FontStyle.Regular Then
                        .Item("Obj_FontStyle") = 0
                    ElseIf Panel1.Controls(controlName).Font.Style = FontStyle.Strikeout Then
                        .Item("Obj_FontStyle") = 8
                    ElseIf Panel1.Controls(controlName).Font.Style = FontStyle.Underline Then
                        .Item("Obj_FontStyle") = 4
                    End If
                End With
                ' Only a Tag equal to the text "True" keeps a control out of dtPosition. The row
                ' is built either way but is added only if the Tag is not "True".
                If Panel1.Controls(controlName).Tag <> "True" Then
                    dtPosition.Rows.Add(dr)
                End If
            End If

        Next

        ' The nine fixed label controls are appended after the table-driven ones, in a fixed
        ' order, using the same offset, font and Tag rules. ChqDate is not among them.
        Dim Rowdt As DataRow
        Rowdt = dtPosition.NewRow
        With Rowdt
            .Item("Obj_Name") = Company.Text
            .Item("Obj_Top") = Company.Top - dblHeight
            .Item("Obj_Left") = Company.Left - dblWidth
            .Item("Obj_FontName") = Company.Font.Name
            .Item("Obj_FontSize") = Company.Font.Size
            If Company.Font.Style = FontStyle.Bold Then
                .Item("Obj_FontStyle") = 1
            ElseIf Company.Font.Style = FontStyle.Italic Then
                .Item("Obj_FontStyle") = 2
            ElseIf Company.Font.Style = FontStyle.Regular Then
                .Item("Obj_FontStyle") = 0
            ElseIf Company.Font.Style = FontStyle.Strikeout Then
                .Item("Obj_FontStyle") = 8
            ElseIf Company.Font.Style = FontStyle.Underline Then
                .Item("Obj_FontStyle") = 4
            End If
        End With
        If Company.Tag <> "True" Then
            dtPosition.Rows.Add(Rowdt)
        End If


        Rowdt = dtPosition.NewRow
        With Rowdt
            .Item("Obj_Name") = Address.Text
            .Item("Obj_Top") = Address.Top - dblHeight
            .Item("Obj_Left") = Address.Left - dblWidth
            .Item("Obj_FontName") = Address.Font.Name
            .Item("Obj_FontSize") = Address.Font.Size
            If Address.Font.Style = FontStyle.Bold Then
                .Item("Obj_FontStyle") = 1
            ElseIf Address.Font.Style = FontStyle.Italic Then
                .Item("Obj_FontStyle") = 2
            ElseIf Address.Font.Style = FontStyle.Regular Then
                .Item("Obj_FontStyle") = 0
            ElseIf Address.Font.Style = FontStyle.Strikeout Then
                .Item("Obj_FontStyle") = 8
            ElseIf Address.Font.Style = FontStyle.Underline Then
                .Item("Obj_FontStyle") = 4
            End If
        End With
        If Address.Tag <> "True" Then
            dtPosition.Rows.Add(Rowdt)
        End If

        Rowdt = dtPosition.NewRow
        With Rowdt
            .Item("Obj_Name") = Tel.Text
            .Item("Obj_Top") = Tel.Top - dblHeight
            .Item("Obj_Left") = Tel.Left - dblWidth
            .Item("Obj_FontName") = Tel.Font.Name
            .Item("Obj_FontSize") = Tel.Font.Size
            If Tel.Font.Style = FontStyle.Bold Then
                .Item("Obj_FontStyle") = 1
            ElseIf Tel.Font.Style = FontStyle.Italic Then
                .Item("Obj_FontStyle") = 2
            ElseIf Tel.Font.Style = FontStyle.Regular Then
                .Item("Obj_FontStyle") = 0
            ElseIf Tel.Font.Style = FontStyle.Strikeout Then
                .Item("Obj_FontStyle") = 8
            ElseIf Tel.Font.Style = FontStyle.Underline Then
                .Item("Obj_FontStyle") = 4
            End If
        End With
        If Tel.Tag <> "True" Then
            dtPosition.Rows.Add(Rowdt)
        End If


        Rowdt = dtPosition.NewRow
        With Rowdt
            .Item("Obj_Name") = Email.Text
            .Item("Obj_Top") = Email.Top - dblHeight
            .Item("Obj_Left") = Email.Left - dblWidth
            .Item("Obj_FontName") = Email.Font.Name
            .Item("Obj_FontSize") = Email.Font.Size
            If Email.Font.Style = FontStyle.Bold Then
                .Item("Obj_FontStyle") = 1
            ElseIf Email.Font.Style = FontStyle.Italic Then
                .Item("Obj_FontStyle") = 2
            ElseIf Email.Font.Style = FontStyle.Regular Then
                .Item("Obj_FontStyle") = 0
            ElseIf Email.Font.Style = FontStyle.Strikeout Then
                .Item("Obj_FontStyle") = 8
            ElseIf Email.Font.Style = FontStyle.Underline Then
                .Item("Obj_FontStyle") = 4
            End If
        End With
        If Email.Tag <> "True" Then
            dtPosition.Rows.Add(Rowdt)
        End If

        Rowdt = dtPosition.NewRow
        With Rowdt
            .Item("Obj_Name") = Me.ImportedOn.Text
            .Item("Obj_Top") = Me.ImportedOn.Top - dblHeight
            .Item("Obj_Left") = Me.ImportedOn.Left - dblWidth
            .Item("Obj_FontName") = Me.ImportedOn.Font.Name
            .Item("Obj_FontSize") = Me.ImportedOn.Font.Size
            If Me.ImportedOn.Font.Style = FontStyle.Bold Then
                .Item("Obj_FontStyle") = 1
            ElseIf Me.ImportedOn.Font.Style = FontStyle.Italic Then
                .Item("Obj_FontStyle") = 2
            ElseIf Me.ImportedOn.Font.Style = FontStyle.Regular Then
                .Item("Obj_FontStyle") = 0
            ElseIf Me.ImportedOn.Font.Style = FontStyle.Strikeout Then
                .Item("Obj_FontStyle") = 8
            ElseIf Me.ImportedOn.Font.Style = FontStyle.Underline Then
                .Item("Obj_FontStyle") = 4
            End If
        End With
        If Me.ImportedOn.Tag <> "True" Then
            dtPosition.Rows.Add(Rowdt)
        End If

        Rowdt = dtPosition.NewRow
        With Rowdt
            .Item("Obj_Name") = Me.PkdOn.Text
            .Item("Obj_Top") = Me.PkdOn.Top - dblHeight
            .Item("Obj_Left") = Me.PkdOn.Left - dblWidth
            .Item("Obj_FontName") = Me.PkdOn.Font.Name
            .Item("Obj_FontSize") = Me.PkdOn.Font.Size
            If Me.PkdOn.Font.Style = FontStyle.Bold Then
                .Item("Obj_FontStyle") = 1
            ElseIf Me.PkdOn.Font.Style = FontStyle.Italic Then
                .Item("Obj_FontStyle") = 2
            ElseIf Me.PkdOn.Font.Style = FontStyle.Regular Then
                .Item("Obj_FontStyle") = 0
            ElseIf Me.PkdOn.Font.Style = FontStyle.Strikeout Then
                .Item("Obj_FontStyle") = 8
            ElseIf Me.PkdOn.Font.Style = FontStyle.Underline Then
                .Item("Obj_FontStyle") = 4
            End If
        End With
        If Me.PkdOn.Tag <> "True" Then
            dtPosition.Rows.Add(Rowdt)
        End If


        Rowdt = dtPosition.NewRow
        With Rowdt
            .Item("Obj_Name") = Me.Line1.Text
            .Item("Obj_Top") = Me.Line1.Top - dblHeight
            .Item("Obj_Left") = Me.Line1.Left - dblWidth
            .Item("Obj_FontName") = Me.Line1.Font.Name
            .Item("Obj_FontSize") = Me.Line1.Font.Size
            If Me.Line1.Font.Style = FontStyle.Bold Then
                .Item("Obj_FontStyle") = 1
            ElseIf Me.Line1.Font.Style = FontStyle.Italic Then
                .Item("Obj_FontStyle") = 2
            ElseIf Me.Line1.Font.Style = FontStyle.Regular Then
                .Item("Obj_FontStyle") = 0
            ElseIf Me.Line1.Font.Style = FontStyle.Strikeout Then
                .Item("Obj_FontStyle") = 8
            ElseIf Me.Line1.Font.Style = FontStyle.Underline Then
                .Item("Obj_FontStyle") = 4
            End If
        End With
        If Me.Line1.Tag <> "True" Then
            dtPosition.Rows.Add(Rowdt)
        End If

        Rowdt = dtPosition.NewRow
        With Rowdt
            .Item("Obj_Name") = Me.Line2.Text
            .Item("Obj_Top") = Me.Line2.Top - dblHeight
            .Item("Obj_Left") = Me.Line2.Left - dblWidth
            .Item("Obj_FontName") = Me.Line2.Font.Name
            .Item("Obj_FontSize") = Me.Line2.Font.Size
            If Me.Line2.Font.Style = FontStyle.Bold Then
                .Item("Obj_FontStyle") = 1
            ElseIf Me.Line2.Font.Style = FontStyle.Italic Then
                .Item("Obj_FontStyle") = 2
            ElseIf Me.Line2.Font.Style = FontStyle.Regular Then
                .Item("Obj_FontStyle") = 0
            ElseIf Me.Line2.Font.Style = FontStyle.Strikeout Then
                .Item("Obj_FontStyle") = 8
            ElseIf Me.Line2.Font.Style = FontStyle.Underline Then
                .Item("Obj_FontStyle") = 4
            End If
        End With
        If Me.Line2.Tag <> "True" Then
            dtPosition.Rows.Add(Rowdt)
        End If

        Rowdt = dtPosition.NewRow
        With Rowdt
            .Item("Obj_Name") = Me.Line3.Text
            .Item("Obj_Top") = Me.Line3.Top - dblHeight
            .Item("Obj_Left") = Me.Line3.Left - dblWidth
            .Item("Obj_FontName") = Me.Line3.Font.Name
            .Item("Obj_FontSize") = Me.Line3.Font.Size
            If Me.Line3.Font.Style = FontStyle.Bold Then
                .Item("Obj_FontStyle") = 1
            ElseIf Me.Line3.Font.Style = FontStyle.Italic Then
                .Item("Obj_FontStyle") = 2
            ElseIf Me.Line3.Font.Style = FontStyle.Regular Then
                .Item("Obj_FontStyle") = 0
            ElseIf Me.Line3.Font.Style = FontStyle.Strikeout Then
                .Item("Obj_FontStyle") = 8
            ElseIf Me.Line3.Font.Style = FontStyle.Underline Then
                .Item("Obj_FontStyle") = 4
            End If
        End With
        If Me.Line3.Tag <> "True" Then
            dtPosition.Rows.Add(Rowdt)
        End If

        ' Rows are appended to the shared dtPosition rather than to a new table, so the returned
        ' table also holds any rows it had before the call.
        Return dtPosition
    End Function

End Class
