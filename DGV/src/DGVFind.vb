' A search dialog that finds the next row of a grid in which any shown cell matches the typed
' text, ignoring case, either as the whole cell value or as a substring when the exact box is
' unchecked. The grid is handed in through DGVDisplayed as an untyped object, so each call that
' passes it picks the DataGridView or the DataGrid overload at run time by late binding. Find
' scans from the first row, and Next resumes from currentRow, which each hit sets to the row after
' it. The buttons switch between a find state and a next state, and End resets both the dialog and
' the grid selection.
Imports System.Windows.Forms

Public Class DGVFind
    ''' <summary>
    ''' Index of the row just after the last match, where Next starts scanning. For example, a hit
    ''' on row 3 stores 4.
    ''' </summary>
    Dim currentRow As Integer
    Dim DgvDetail

    ''' <summary>
    ''' While one of the three buttons has focus, the key is left to normal handling, so Enter
    ''' presses that button. Anywhere else, Enter is turned into Tab to move to the next field. If
    ''' reading ActiveControl throws, for example because nothing has focus, the key goes to the
    ''' base handler.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, _
                                                    ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Try

            If Me.ActiveControl.Name = "btnFind" Then
                ProcessCmdKey = False
                Exit Function
            End If

            If Me.ActiveControl.Name = "btnNext" Then
                ProcessCmdKey = False
                Exit Function
            End If

            If Me.ActiveControl.Name = "btnEnd" Then
                ProcessCmdKey = False
                Exit Function
            End If

            If keyData = Keys.Enter Then
                SendKeys.Send("{Tab}")
                ProcessCmdKey = True
                Exit Function
            End If
        Catch
            ProcessCmdKey = False
        End Try
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function


    Public Property DGVDisplayed() As Object
        Get
            Return DgvDetail
        End Get
        Set(ByVal Value As Object)
            DgvDetail = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets the state after a match: the text can't be edited, and only Next and End are usable.
    ''' </summary>
    Sub prcDisabledFind()
        btnFind.Enabled = False
        btnNext.Enabled = True
        btnEnd.Enabled = True
        txtFind.Enabled = False
    End Sub
    ''' <summary>
    ''' Runs when a scan ends with no hit. It reports this and lets a new search start, while Next
    ''' stays off.
    ''' </summary>
    Sub prcEnabledFind()
        btnFind.Enabled = True
        btnNext.Enabled = False
        btnEnd.Enabled = True
        MsgBox("No More Matches found")
        txtFind.Enabled = True
    End Sub
    Private Sub btnFind_Click(ByVal sender As System.Object, _
   ByVal e As System.EventArgs) Handles btnFind.Click

        If DgvDetail Is Nothing Then Exit Sub
        prcFindClick(DgvDetail)
    End Sub
    Private Sub btnNext_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles btnNext.Click

        If DgvDetail Is Nothing Then Exit Sub
        prcNextClick(DgvDetail)
    End Sub
    ''' <summary>
    ''' Scans rows, then visible columns, and stops at the first matching cell. DBNull cells count
    ''' as empty text, so they only match in exact mode when the search text is also empty, and
    ''' empty search text already exits before the scan. A hit selects the row, scrolls it to the
    ''' top of the view, and records the following row for Next.
    ''' </summary>
    Sub prcFindClick(ByVal dgv As DataGridView)
        If txtFind.Text = "" Then Exit Sub
        If DgvDetail Is Nothing Then Exit Sub
        For i As Integer = 0 To dgv.RowCount - 1
            For j As Integer = 0 To dgv.ColumnCount - 1
                If dgv.Columns(j).Visible = True Then
                    If chkExact.Checked = True Then
                        If UCase(txtFind.Text) = UCase(CStr(IIf(IsDBNull(dgv.Rows(i).Cells(j).Value), "", dgv.Rows(i).Cells(j).Value))) Then
                            dgv.Rows(i).Selected = True
                            Dim x As Integer = dgv.Rows(i).Index
                            dgv.FirstDisplayedScrollingRowIndex = x
                            currentRow = i + 1
                            prcDisabledFind()
                            Exit Sub
                        End If
                    Else
                        If InStr(UCase(IIf(IsDBNull(dgv.Rows(i).Cells(j).Value), "", dgv.Rows(i).Cells(j).Value)), UCase(txtFind.Text)) > 0 Then
                            dgv.Rows(i).Selected = True
                            Dim x As Integer = dgv.Rows(i).Index
                            dgv.FirstDisplayedScrollingRowIndex = x
                            currentRow = i + 1
                            prcDisabledFind()
                            Exit Sub
                        End If
                    End If
                End If
            Next
        Next
        prcEnabledFind()

    End Sub
    ''' <summary>
    ''' The same search for the older DataGrid. Rows are counted through the binding manager for its
    ''' DataSource and DataMember, and only the first VisibleColumnCount column indexes are read. It
    ''' selects the hit without scrolling.
    ''' </summary>
    Sub prcFindClick(ByVal dg As DataGrid)
        If txtFind.Text = "" Then Exit Sub
        If dg Is Nothing Then Exit Sub
        For i As Integer = 0 To dg.BindingContext(dg.DataSource, dg.DataMember).Count - 1
            For j As Integer = 0 To dg.VisibleColumnCount - 1
                If chkExact.Checked = True Then
                    If UCase(txtFind.Text) = UCase(dg(i, j).ToString) Then
                        dg.Select(i)
                        currentRow = i + 1
                        prcDisabledFind()
                        Exit Sub
                    End If
                Else
                    If InStr(UCase(dg(i, j).ToString), UCase(txtFind.Text)) > 0 Then
                        dg.Select(i)
                        currentRow = i + 1
                        prcDisabledFind()
                        Exit Sub
                    End If
                End If
            Next
        Next
        prcEnabledFind()

    End Sub
    ''' <summary>
    ''' Continues from currentRow. If that is already at or past the last row, the loop doesn't run
    ''' and the no-more-matches message appears. A row that matched before is never revisited, even
    ''' if another of its cells also matches.
    ''' </summary>
    Sub prcNextClick(ByVal dgv As DataGridView)
        If txtFind.Text = "" Then Exit Sub

        For i As Integer = CInt(currentRow) To dgv.RowCount - 1
            For j As Integer = 0 To dgv.ColumnCount - 1
                If dgv.Columns(j).Visible = True Then
                    If chkExact.Checked = True Then
                        If UCase(txtFind.Text) = UCase(CStr(IIf(IsDBNull(dgv.Rows(i).Cells(j).Value), "", dgv.Rows(i).Cells(j).Value))) Then
                            dgv.Rows(i).Selected = True
                            Dim x As Integer = dgv.Rows(i).Index
                            dgv.FirstDisplayedScrollingRowIndex = x
                            currentRow = i + 1
                            prcDisabledFind()
                            Exit Sub
                        End If
                    Else
                        If InStr(UCase(IIf(IsDBNull(dgv.Rows(i).Cells(j).Value), "", dgv.Rows(i).Cells(j).Value)), UCase(txtFind.Text)) > 0 Then
                            dgv.Rows(i).Selected = True
                            Dim x As Integer = dgv.Rows(i).Index
                            dgv.FirstDisplayedScrollingRowIndex = x
                            currentRow = i + 1
                            prcDisabledFind()
                            Exit Sub
                        End If
                    End If
                End If
            Next
        Next
        prcEnabledFind()

    End Sub
    Sub prcNextClick(ByVal dg As DataGrid)
        If txtFind.Text = "" Then Exit Sub

        ' currentRow is only advanced by hits. A failed scan leaves it unchanged and disables
        ' Next, so a new Find is needed.
        For i As Integer = currentRow To dg.BindingContext(dg.DataSource, dg.DataMember).Count - 1
            For j As Integer = 0 To dg.VisibleColumnCount - 1
                If chkExact.Checked = True Then
                    If UCase(txtFind.Text) = UCase(dg(i, j).ToString) Then
                        dg.Select(i)
                        currentRow = i + 1
                        prcDisabledFind()
                        Exit Sub
                    End If
                Else
                    If InStr(UCase(dg(i, j).ToString), UCase(txtFind.Text)) > 0 Then
                        dg.Select(i)
                        currentRow = i + 1
                        prcDisabledFind()
                        Exit Sub
                    End If
                End If
            Next
        Next
        prcEnabledFind()

    End Sub
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Clearing the text also raises TextChanged, which clears the grid selection. The explicit
    ''' clear below then runs again.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, _
 ByVal e As System.EventArgs) Handles btnEnd.Click
        txtFind.Text = ""
        btnFind.Enabled = True
        btnNext.Enabled = False
        btnEnd.Enabled = False
        txtFind.Enabled = True
        If DgvDetail Is Nothing Then Exit Sub
        prcClearSelection(DgvDetail)

    End Sub
    Sub prcClearSelection(ByVal dgv As DataGridView)
        For i As Integer = 0 To dgv.Rows.Count - 1
            If dgv.Rows(i).Selected = True Then
                dgv.Rows(i).Selected = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Unselects every row index known to the binding manager, whether or not it was selected.
    ''' </summary>
    Sub prcClearSelection(ByVal dg As DataGrid)
        For i As Integer = 0 To dg.BindingContext(dg.DataSource, dg.DataMember).Count - 1
            dg.UnSelect(i)
        Next
    End Sub

    Private Sub btnFind_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click

    End Sub

    ''' <summary>
    ''' Editing the search text removes any highlighted rows, so a match from an earlier search
    ''' doesn't stay selected.
    ''' </summary>
    Private Sub txtFind_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        If DgvDetail Is Nothing Then Exit Sub
        prcClearSelection(DgvDetail)
    End Sub
End Class
