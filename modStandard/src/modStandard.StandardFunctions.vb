' Shared helpers for WinForms screens: reading and clearing combo boxes, Yes/No confirmations and
' error boxes built from the messages library, invoice-number format checks, exchange-rate
' conversion, sentence casing, zero-padded numbering, opening exported Excel files and drawing a
' form's controls onto a print surface. Most methods stand alone, but several share fields of the
' partial class. CopyJV stores a number and document id that PasteJV reads back, so CopyJV must
' run first. prcPrintControls carries its position offsets in intXGuarntee and intYGuarntee across
' its recursive calls. prcHandleErrors is the common sink for exceptions caught by the other
' methods, and pd_PrintPage draws whatever image is held in img when pd prints.
Imports System.Data.OleDb.OleDbConnection
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Configuration
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class modStandard

    ''' <summary>
    ''' Declared WithEvents so that pd_PrintPage below is wired to its PrintPage event.
    ''' </summary>
    Private WithEvents pd As System.Drawing.Printing.PrintDocument

#Region "Standard Function For Project"
    ''' <summary>
    ''' The message text comes from the messages library and is shown with the project's error
    ''' caption and error icon.
    ''' </summary>
    Sub fnInvalidDate()
        clsMessages = New libMessages.Personalpack.Messages.clsMessages
        MessageBox.Show(clsMessages.fnInvalidDate, pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Reads the ValueMember column from the selected row, so the combo must be bound to a
    ''' DataTable or DataView whose items are DataRowView; any other item type makes the assignment
    ''' to drView fail. Returns "" when nothing is selected, so callers test for an empty string
    ''' rather than Nothing.
    ''' </summary>
    Function fnGetSelectedValueMemberName(ByVal cmb As System.Windows.Forms.ComboBox) As String
        With cmb
            If .SelectedItem Is Nothing Then
                Return ""
            Else
                Dim drView As DataRowView
                drView = .SelectedItem
                Return drView(cmb.ValueMember)
            End If
        End With
    End Function

    ''' <summary>
    ''' Same lookup for the AutoCombo control, which must likewise hold DataRowView items.
    ''' </summary>
    Function fnGetSelectedValueMemberName(ByVal cmb As TalvaDor.AutoCombo) As String
        With cmb
            If .SelectedItem Is Nothing Then
                Return ""
            Else
                Dim drView As DataRowView
                drView = .SelectedItem
                Return drView(cmb.ValueMember)
            End If
        End With
    End Function

    ''' <summary>
    ''' Keeps the transaction number and document id in shared fields for PasteJV; a second call
    ''' overwrites the first.
    ''' </summary>
    Sub CopyJV(ByVal strTransNO As String, ByVal intCurrDocumentID As Integer)
        pbstrCopiedTransNo = strTransNO
        pbintDocID = intCurrDocumentID
    End Sub

    ''' <summary>
    ''' Hands back the copied number only when pasting into the same document id it was copied from.
    ''' For example, a number copied from document 5 is returned for 5 and gives "" for 6.
    ''' </summary>
    Function PasteJV(ByVal intEnteredDocID As Integer) As String
        If intEnteredDocID = pbintDocID Then
            Return pbstrCopiedTransNo
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Maps a type name, in its full or short form and in any letter case, to its id. Branches are
    ''' tested in order, so the first match wins, and a name that matches none falls through and
    ''' returns the Int32 default, 0.
    ''' </summary>
    Public Function fnGiveFATypeID(ByVal strFAType As String) As Int32
        If UCase(strFAType) = UCase(pbStrLiability) Or UCase(strFAType) = UCase(pbStrShortLiability) Then
            Return pbintLiabilityID
        ElseIf UCase(strFAType) = UCase(pbStrAsset) Or UCase(strFAType) = UCase(pbStrShortAsset) Then
            Return pbintAssetID
        ElseIf UCase(strFAType) = UCase(pbStrTIncome) Or UCase(strFAType) = UCase(pbStrShortTIncome) Then
            Return pbintTIncomeID
        ElseIf UCase(strFAType) = UCase(pbStrTExpence) Or UCase(strFAType) = UCase(pbStrShortTExpence) Then
            Return pbintTExpenceID
        ElseIf UCase(strFAType) = UCase(pbStrPIncome) Or UCase(strFAType) = UCase(pbStrShortPIncome) Then
            Return pbintPIncomeID
        ElseIf UCase(strFAType) = UCase(pbStrPExpence) Or UCase(strFAType) = UCase(pbStrShortPExpence) Then
            Return pbintPExpenceID
        End If
    End Function

    ''' <summary>
    ''' The messages object receives the user id, menu id 0, the full exception text and the short
    ''' message, and its fnUserDefinedErrorMSG builds the text shown in the error box.
    ''' </summary>
    Public Sub prcHandleErrors(ByVal ex As Exception)
        Dim clsMessages As New libMessages.Personalpack.Messages.clsMessages
        With clsMessages
            .UserId = pbIntUserId
            .MenuId = 0
            .Exception = ex.ToString
            .Messages = ex.Message
            MessageBox.Show(.fnUserDefinedErrorMSG, pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End With
    End Sub

    ''' <summary>
    ''' Builds KEY=value pairs, each ended by Chr(0), which is the attribute layout the ODBC
    ''' SQLConfigDataSource call takes. The server, DSN name, user and password come from app
    ''' settings.
    ''' </summary>
    Sub prcCreateDSN()
        Dim ConfigApp As New AppSettingsReader
        Server = ConfigApp.GetValue("Server", GetType(String))
        databasename = ConfigApp.GetValue("Database", GetType(String))
        User = ConfigApp.GetValue("User", GetType(String))
        Dim Value As Integer
        Dim attri As String = "SERVER=" & Server & Chr(0)
        attri = attri & "DSN=" & databasename & Chr(0)
        attri = attri & "Uid=" & "Admin" & User & Chr(0) & "pwd=" & ConfigApp.GetValue("password", GetType(String)) & Chr(0)
        attri = attri & "DESCRIPTION=" & "DSN For reports" & Chr(0)
        attri = attri & "DATABASE=" & "HOSPITAL" & Chr(0)
        attri = attri & "TRUSTED_CONNECTION=" & "YES" & Chr(0)
        ' The call's return value is shown to the user in a message box.
        Value = SQLConfigDataSource(0, 4, "SQL Server", attri)
        MsgBox(Value)
    End Sub
    Sub prcSetJobType(ByVal cmb As ComboBox)
        cmb.SelectedValue = "O"
    End Sub
    ''' <summary>
    ''' Clears index, item and text together so that neither a selection nor leftover typed text
    ''' remains.
    ''' </summary>
    Sub BlankCombo(ByVal cmb As System.Windows.Forms.ComboBox)
        With cmb
            .SelectedIndex = -1
            .SelectedItem = Nothing
            .Text = ""
        End With
    End Sub
    ''' <summary>
    ''' The AutoCombo overload only clears the text.
    ''' </summary>
    Sub BlankCombo(ByVal cmb As TalvaDor.AutoCombo)
        With cmb
            .Text = ""
        End With
    End Sub
    Function fnOriginalLocation() As Boolean
    End Function
    Function fnIsEntryOfOriginalLocation(ByVal strTranNO As String, ByVal strDowhat As String) As Boolean
    End Function

    ''' <summary>
    ''' Returns "" for a valid number and the format hint otherwise, so callers test for an empty
    ''' result. A valid number has exactly 14 characters: "EXP/" (case-sensitive), four numeric
    ''' characters, "/", the two-digit year taken from pbIntYrId, "-", and that year plus one.
    ''' </summary>
    Function fnValidInvFormat(ByVal strSting As String) As String
        Dim intNum As Object
        Dim strInvFormat As String = "Invoice No Format should be Like Exp/0001/07-08"
        With strSting
            If .Length = 14 Then
                If .Substring(0, 4) = "EXP/" Then
                    intNum = .Substring(4, 4)
                    ' IsNumeric accepts any four characters that parse as a number, such as "0001"
                    ' or "1.50".
                    If IsNumeric(intNum) Then
                        If .Substring(8, 1) = "/" Then
                            ' Characters 3–4 of pbIntYrId give the year, for example "07" from
                            ' 2007.
                            If .Substring(9, 2) = pbIntYrId.ToString.Substring(2, 2) Then
                                If .Substring(11, 1) = "-" Then
                                    ' Comparing a string to a number converts the string, so "08"
                                    ' equals CDbl("07") + 1 = 8. "EXP/0001/07-08" therefore passes
                                    ' for 2007, and for 2009 the suffix must be "10".
                                    If .Substring(12, 2) = CDbl(pbIntYrId.ToString.Substring(2, 2)) + 1 Then
                                        strInvFormat = ""
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End With
        Return strInvFormat
    End Function

    ''' <summary>
    ''' Applies the same checks as fnValidInvFormat, but with the "LOC/" prefix and its own hint.
    ''' </summary>
    Function fnValidLocInvFormat(ByVal strSting As String) As String
        Dim intNum As Object
        Dim strInvFormat As String = "Invoice No Format should be Like LOC/0001/07-08"
        With strSting
            If .Length = 14 Then
                If .Substring(0, 4) = "LOC/" Then
                    intNum = .Substring(4, 4)
                    If IsNumeric(intNum) Then
                        If .Substring(8, 1) = "/" Then
                            If .Substring(9, 2) = pbIntYrId.ToString.Substring(2, 2) Then
                                If .Substring(11, 1) = "-" Then
                                    If .Substring(12, 2) = CDbl(pbIntYrId.ToString.Substring(2, 2)) + 1 Then
                                        strInvFormat = ""
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End With
        Return strInvFormat
    End Function

    ''' <summary>
    ''' Divides by the rate, rounds to four places away from zero, then formats to two decimals and
    ''' converts back to Double. For example, 1000 / 45.5 = 21.978021... becomes 21.978 and then
    ''' 21.98.
    ''' </summary>
    Function fnRsToDollars(ByVal dblAmt As Double, ByVal dblExRate As Double) As Double
        Dim dblDollar As Double = 0.0
        dblDollar = Format(Math.Round((dblAmt / dblExRate), 4, MidpointRounding.AwayFromZero), "0.00")
        Return dblDollar
    End Function

    ''' <summary>
    ''' Multiplies by the rate and rounds to a whole number away from zero: 21.98 × 45.5 = 1000.09
    ''' gives 1000, and 12.5 gives 13.
    ''' </summary>
    Function fnDollarsToRs(ByVal dblAmt As Double, ByVal dblExRate As Double) As Double
        Dim dblRs As Double = 0.0
        dblRs = Math.Round((dblAmt * dblExRate), 0, MidpointRounding.AwayFromZero)
        Return dblRs
    End Function

    Function fnSuggestExRate(ByVal strCurrencyName As String, ByVal dtDate As Date) As Double

    End Function

    Sub prcRefillIntEditLedger(ByVal strCalledForm As String)
        If strCalledForm = "CashBankPattyCashEdit" Then
        End If
    End Sub

    Sub prcResetCAS(ByVal cas As TalvaDor.CheckedAllSelective)
        With cas
            .Cmb.Text = "All"
        End With
    End Sub

    ''' <summary>
    ''' Lower-cases the whole text, splits it on ".", capitalises the first letter of each piece and
    ''' joins the pieces with ". ". Blank or whitespace-only input returns "".
    ''' </summary>
    Function fnConvertToSentenceCase(ByVal str As String) As String
        If Len(Trim(str)) > 0 Then
            Dim strData As String 'creating new instance of strData as string data type
            strData = Trim(str.ToLower) 'converting entire string into lower case

            'disassembling string into array of words, we can traverse character-wise also but not simpler
            Dim intloop As Integer
            ' A trailing dot leaves an empty last element, so "ab. cd." splits into "ab", " cd"
            ' and "".
            Dim sArr As Object = Split(Trim(strData), ".")
            Dim flagForDot As Integer 'used to specifiy the array length 
            Dim lastChar As Char = Mid(Trim(strData), Len(Trim(strData))) 'with this variable we can entertain 'dots' between strings
            If lastChar = "." Then 'if string contains dot at the end check
                ' Dropping that empty element keeps it from adding an extra ". " at the end.
                flagForDot = UBound(sArr) - 1 'make the array length less than one
            Else 'if string does not have any dot
                flagForDot = UBound(sArr) 'get array length
            End If

            ' For example, "hello world. foo bar." becomes "Hello world. Foo bar.", while "hello.
            ' world" becomes "Hello. World. " with a trailing space.
            If UBound(sArr) > 0 Then 'if no. of words are greater than 1
                strData = ""
                'starting traversing array
                For intloop = 0 To flagForDot
                    'first condition checks at last element of array
                    If intloop = flagForDot Then
                        'then check weather array contains only one element
                        If intloop = 0 And flagForDot = 0 Then
                            ' Reached only for a single sentence ending in a dot, e.g. "abc."
                            ' gives "Abc."; it rebuilds from the original text because the split
                            ' piece holds no dot.
                            strData = Trim(str.ToLower)

                            If lastChar = "." Then
                                strData = UCase(Mid(Trim(strData), 1, 1)) & LCase(Mid(strData, 2))
                            Else
                                strData = UCase(Mid(Trim(strData), 1, 1)) & LCase(Mid(strData, 2)) & "."
                            End If
                        Else 'for elements other than first one and with flagforDot is pointing to last element

                            If lastChar = "." Then
                                strData = strData & UCase(Mid(Trim(sArr(intloop)), 1, 1)) & Mid(Trim(sArr(intloop)), 2) & "."
                            Else
                                strData = strData & UCase(Mid(Trim(sArr(intloop)), 1, 1)) & Mid(Trim(sArr(intloop)), 2) & ". "
                            End If
                        End If
                    Else 'for all elements other than last one (or )
                        strData = strData & UCase(Mid(Trim(sArr(intloop)), 1, 1)) & Mid(Trim(sArr(intloop)), 2) & ". "
                    End If
                Next intloop

            Else
                ' Text with no dot at all gets a dot and a space appended, so "abc" gives "Abc. ".
                strData = UCase(Mid(Trim(str), 1, 1)) & LCase(Mid(Trim(str), 2)) & ". "
            End If
            Return strData
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Asks first; on Yes the shell opens the file with whatever program its extension is
    ''' associated with. Errors such as a missing file go to prcHandleErrors.
    ''' </summary>
    Sub prcOpenExcelFile(ByVal strOutputFileName As String)
        Try
            clsMessages = New libMessages.Personalpack.Messages.clsMessages
            If MessageBox.Show(clsMessages.fnExcelOpen, pbstrConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
              DialogResult.Yes Then
                Process.Start(strOutputFileName)
            End If
        Catch ex As Exception
            prcHandleErrors(ex)
        End Try
    End Sub

    Sub prcOpenExcelFileWithPrintPrev(ByVal strOutputFileName As String)
        Try
            clsMessages = New libMessages.Personalpack.Messages.clsMessages
            If MessageBox.Show(clsMessages.fnExcelOpen, pbstrConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
              DialogResult.Yes Then
                Try
                    ' Starts Excel through COM automation, opens the workbook maximised and shows
                    ' its print preview.
                    Dim xlApp As Excel.Application = New Excel.ApplicationClass
                    Dim xlWB As Excel.Workbook
                    xlWB = xlApp.Workbooks.Open(strOutputFileName)
                    xlApp.Visible = True
                    xlApp.WindowState = Global.Excel.XlWindowState.xlMaximized
                    xlWB.Activate()
                    xlWB.PrintPreview()
                Catch exp As Exception
                    ' If any automation step fails, for example when Excel is not installed, the
                    ' file is opened through the shell association instead, without a preview.
                    Process.Start(strOutputFileName)
                End Try
            End If
        Catch ex As Exception
            prcHandleErrors(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Any value other than cur.Arrow shows the wait cursor.
    ''' </summary>
    Sub C(ByVal data As cur)
        If data = cur.Arrow Then
            Cursor.Current = Cursors.Arrow
        Else
            Cursor.Current = Cursors.WaitCursor
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the file exists and is not read-only. FileInfo is built outside the Try,
    ''' so an invalid path throws to the caller. A missing file makes IsReadOnly throw inside the
    ''' Try; the error is shown and False, the Boolean default, is returned.
    ''' </summary>
    Function fnFileStatus(ByVal strPath As String) As Boolean
        Dim FileCheck As New IO.FileInfo(strPath)
        Try
            If FileCheck.IsReadOnly Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            prcHandleErrors(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a string of i zeros, for example "000" for 3 and "" for 0.
    ''' </summary>
    Function fnGetNumFormat(Optional ByVal i As Integer = 0) As String
        Dim strNumFormat As String = ""
        ' The loop reuses i as its counter, but the upper bound is read once before the loop
        ' starts, so it still runs i times.
        For i = 1 To i
            strNumFormat = strNumFormat & "0"
        Next
        Return strNumFormat
    End Function
    Function fnGenerateNO(ByVal intVal As Integer, Optional ByVal i As Integer = 0) As String
        ' Addition binds tighter than &, so intVal + 1 is computed first and then appended: i = 4
        ' and intVal = 7 give "00008".
        Dim no As String = fnGetNumFormat(i) & intVal + 1

        ' Keeps the last five characters, so "00000123" gives "00123". Mid needs a start of at
        ' least 1, so the padding plus the number must be at least five characters long or Mid
        ' throws.
        no = Mid(no, Len(no) - 4)
        Return no
    End Function
    ''' <summary>
    ''' Reads the ImgPath key from app settings; AppSettingsReader throws if the key is absent.
    ''' </summary>
    Function fnRetriveImgPathFromConfig() As String
        ConfigApp = New AppSettingsReader
        Dim strImagePath As String = ConfigApp.GetValue("ImgPath", GetType(String))
        Return strImagePath
    End Function

#End Region

#Region "Printing StandardCode"
#Region "PrintControls"
    ''' <summary>
    ''' Draws the shared img at the page's top-left corner and reports a single page.
    ''' </summary>
    Public Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pd.PrintPage
        e.Graphics.DrawImage(img, 0, 0)
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Walks the controls of sc and draws labels and pictures onto g; sc is late bound, so any
    ''' object with a Controls collection works. Each control's type is matched by the part of its
    ''' full type name after the last dot.
    ''' </summary>
    Public Sub prcPrintControls(ByVal g As System.Drawing.Graphics, ByVal sc As Object)
        Dim con As Control
        Dim strCntrlType As String
        Dim dgvFont As Font
        Dim dgvBrush As SolidBrush
        Dim PicBox As PictureBox
        Dim labl As Label
        Dim r As RectangleF
        Dim Sf As System.Drawing.StringFormat
        Try
            For Each con In sc.Controls
                strCntrlType = con.GetType.ToString.Substring(con.GetType().ToString().LastIndexOf(".") + 1)
                Select Case strCntrlType
                    Case "SplitContainer"
                        ' intXGuarntee and intYGuarntee hold the offset of the latest container
                        ' and are overwritten, not summed, at each level. Labels and pictures are
                        ' placed at their own Left/Top plus that offset.
                        intXGuarntee = con.Left
                        intYGuarntee = con.Top
                        prcPrintControls(g, con)
                        ' After a SplitContainer's contents are drawn the loop stops, so any
                        ' siblings that come after it are not printed.
                        Exit For
                    Case "SplitterPanel"
                        intXGuarntee = con.Left
                        intYGuarntee = con.Top
                        prcPrintControls(g, con)

                    Case "DataGridView"
                        Dim dgv As DataGridView = con
                        dgvFont = dgv.DefaultCellStyle.Font
                        dgvBrush = New SolidBrush(dgv.DefaultCellStyle.ForeColor)

                    Case "Label"
                        labl = con
                        r = New RectangleF(labl.Left + intXGuarntee, labl.Top + intYGuarntee, labl.Width, labl.Height)
                        Sf = New System.Drawing.StringFormat()
                        Sf.Trimming = StringTrimming.Word
                        ' The text is right-aligned within the label's rectangle, kept on one
                        ' line, trimmed at a word boundary and not clipped, then drawn by
                        ' ControlPaint in the disabled style.
                        Sf.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
                        Sf.Alignment = StringAlignment.Far
                        ControlPaint.DrawStringDisabled(g, labl.Text, labl.Font, labl.ForeColor, r, Sf)

                    Case "PictureBox"
                        PicBox = con
                        ' The image is scaled to the PictureBox's size. A PictureBox without an
                        ' image makes DrawImage throw, which ends the whole walk through the
                        ' Catch.
                        g.DrawImage(PicBox.Image, intXGuarntee + PicBox.Left, intYGuarntee + PicBox.Top, PicBox.Width, PicBox.Height)

                End Select
            Next
        Catch ex As Exception
            prcHandleErrors(ex)
        End Try
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Returns True only when the user answers Yes to discarding changes.
    ''' </summary>
    Function fnCancelChanges() As Boolean
        Bl = New libMessages.Personalpack.Messages.clsMessages

        With Bl
            If MessageBox.Show(.fnDiscardChanges, pbstrConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) = Windows.Forms.DialogResult.Yes Then Return True Else Return False
        End With
    End Function

    ''' <summary>
    ''' Uses the same Yes/No pattern for saving, with the notification caption.
    ''' </summary>
    Function fnSaveChanges() As Boolean
        Bl = New libMessages.Personalpack.Messages.clsMessages

        With Bl
            If MessageBox.Show(.fnSaveChanges, pbstrNotification, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) = Windows.Forms.DialogResult.Yes Then Return True Else Return False
        End With
    End Function
    ''' <summary>
    ''' Uses the same pattern for deleting, with the validation caption.
    ''' </summary>
    Function fnDeleteChanges() As Boolean
        Bl = New libMessages.Personalpack.Messages.clsMessages
        With Bl
            If MessageBox.Show(.fnConfirmDelete, pbstrValidation, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) = Windows.Forms.DialogResult.Yes Then Return True Else Return False
        End With
    End Function

    ''' <summary>
    ''' Sets Arial 8 for cells and Arial 9 bold for column headers, but only when the grid already
    ''' has a DataSource; unbound grids keep their existing fonts.
    ''' </summary>
    Sub prcSetDgvFont(ByVal dgv As System.Windows.Forms.DataGridView)
        Dim DgvFont As Font = New Font("Arial", 8, FontStyle.Regular)
        Dim dgvHeadFont As Font = New Font("Arial", 9, FontStyle.Bold)
        If dgv.DataSource Is Nothing = False Then
            With dgv
                .ColumnHeadersDefaultCellStyle.Font = dgvHeadFont
                .DefaultCellStyle.Font = DgvFont
                .RowsDefaultCellStyle.Font = DgvFont
                .RowsDefaultCellStyle.Font = DgvFont
            End With
        End If
    End Sub

    ''' <summary>
    ''' Applies the same font settings to the TreeGridView, under the same DataSource condition.
    ''' </summary>
    Sub prcSetDgvFont(ByVal dgv As AdvancedDataGridView.TreeGridView)
        Dim DgvFont As Font = New Font("Arial", 8, FontStyle.Regular)
        Dim dgvHeadFont As Font = New Font("Arial", 9, FontStyle.Bold)
        If dgv.DataSource Is Nothing = False Then
            With dgv
                .ColumnHeadersDefaultCellStyle.Font = dgvHeadFont
                .DefaultCellStyle.Font = DgvFont
                .RowsDefaultCellStyle.Font = DgvFont
                .RowsDefaultCellStyle.Font = DgvFont
            End With
        End If
    End Sub

End Class 'this end statements end class  modStandard.modStandard
