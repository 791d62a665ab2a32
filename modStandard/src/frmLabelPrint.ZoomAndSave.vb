' Zooms the label layout and saves label templates on the label print form. The zoom buttons step
' a shared level between 1 and 5. getZommMultipler keeps the previous level in dblOldZoomValue
' before changing dblCurrentZoomValue, and the ApplyZoomToControl overloads read both values to
' rescale Panel1 and its text boxes, measured from the edges of RTop and RLeft. Cancel sets the
' old level to 0, which setzoomTo1 treats as nothing to undo. Save copies the entry controls into
' form-level fields and then calls fnInsertOrUpdateLabelDetails to store them.
Imports System.Data.SqlClient
Imports libMessages.Personalpack
Imports Microsoft.Office.Interop

Partial Public Class frmLabelPrint
    Inherits System.Windows.Forms.Form

#Region "Global Variables"
    Public Enum units
        cm = 0
        Inches = 1
    End Enum
#End Region

    ''' <summary>
    ''' E attaches the drag handlers once, however often it is pressed, and D detaches them.
    ''' </summary>
    Private Sub Line3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Line3.KeyDown
        If e.KeyCode = Keys.E Then
            '' Subscribe to mouse events
            RemoveHandler Line3.MouseDown, AddressOf MyMouseClick
            RemoveHandler Line3.MouseMove, AddressOf MyMouseMove
            RemoveHandler Line3.MouseUp, AddressOf MyMouseUp
            AddHandler Line3.MouseDown, AddressOf MyMouseClick
            AddHandler Line3.MouseMove, AddressOf MyMouseMove
            AddHandler Line3.MouseUp, AddressOf MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            '' Unsubscribe from mouse events
            RemoveHandler Line3.MouseDown, AddressOf MyMouseClick
            RemoveHandler Line3.MouseMove, AddressOf MyMouseMove
            RemoveHandler Line3.MouseUp, AddressOf MyMouseUp
        End If

    End Sub
    Public Sub prcGet()
        Try
            ' Index 0 selects type "A" and every other index selects "I"; prcFillBank runs after
            ' strtype is set, so it sees the new type.
            If cmbType.SelectedIndex = 0 Then
                strtype = "A"
            Else
                strtype = "I"
            End If
            prcFillBank()
            ' The type combo is locked once a type is chosen, so this code path cannot switch the
            ' type a second time.
            cmbType.Enabled = False
            txtName.Enabled = True
            txtImpBankHead.Enabled = True
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    Private Sub cmbType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbType.SelectedIndexChanged
        prcGet()
    End Sub

    Private Sub btnZIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZIn.Click
        Try
            Zoom(True)
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    Private Function getZommMultipler(ByVal blnZoomIn As Boolean) As Double
        ' The previous level is kept so the ApplyZoomToControl overloads can undo the old scale
        ' before applying the new one.
        dblOldZoomValue = dblCurrentZoomValue

        If blnZoomIn Then

            ' The level is clamped to 1..5; at a limit it stays the same, so old equals current
            ' and both rescale methods return without changes.
            If dblCurrentZoomValue <> 5 Then
                dblCurrentZoomValue += 1
            End If
        Else
            If dblCurrentZoomValue <> 1 Then
                dblCurrentZoomValue -= 1
            End If

        End If

        Return dblCurrentZoomValue
    End Function

    Private Sub btnzOut_Click(sender As System.Object, e As System.EventArgs) Handles btnzOut.Click
        Try
            Zoom(False)
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    Private Sub Zoom(ByVal blnZoomIn As Boolean)
        Dim objControl As Object
        Dim txtBox As TextBox

        ' The return value is ignored because the new level is read directly from
        ' dblCurrentZoomValue.
        getZommMultipler(blnZoomIn)
        RTop.ZoomFactor = dblCurrentZoomValue
        RLeft.ZoomFactor = dblCurrentZoomValue
        ' The panel is resized before its text boxes, and both use the same old and new levels.
        ApplyZoomToControl(Panel1)

        For i As Integer = 0 To Panel1.Controls.Count - 1
            objControl = Panel1.Controls(i)

            Dim strControlType As String = objControl.GetType().ToString()
            ' Only direct children of Panel1 whose exact runtime type is TextBox are rescaled;
            ' subclasses and controls nested inside other containers are skipped.
            If (strControlType <> "System.Windows.Forms.TextBox") Then
                Continue For
            Else
                txtBox = DirectCast(objControl, TextBox)
            End If

            ApplyZoomToControl(txtBox)
        Next
    End Sub

    Private Sub ApplyZoomToControl(ByVal txt As TextBox)
        Dim intCurrentTextBoxtop As Integer
        Dim intCurrentTextBoxleft As Integer
        Dim intCurrentTextBoxwidth As Integer
        Dim intCurrentTextBoxheight As Integer
        Dim intRTopoffSet As Integer
        Dim intRLeftoffSet As Integer

        ' Position is treated as offset plus zoomed distance, where the offset is the ruler size.
        ' Example with RTop.Height 20, old 2, new 3 and Top 50: 50-20=30, 30/2=15, 15+20=35,
        ' 35-20=15, 15*3=45, 45+20=65. Width 100 becomes 50, then 150.
        If dblOldZoomValue = dblCurrentZoomValue Then
            Exit Sub
        End If
        intRTopoffSet = RTop.Height
        intRLeftoffSet = RLeft.Width
        intCurrentTextBoxtop = txt.Top
        intCurrentTextBoxleft = txt.Left
        intCurrentTextBoxwidth = txt.Width
        intCurrentTextBoxheight = txt.Height
        intCurrentTextBoxtop = intCurrentTextBoxtop - intRTopoffSet
        intCurrentTextBoxleft = intCurrentTextBoxleft - intRLeftoffSet
        ' Each division result is stored as an Integer, so an odd distance is rounded before it is
        ' multiplied back up.
        intCurrentTextBoxtop = intCurrentTextBoxtop / dblOldZoomValue
        intCurrentTextBoxleft = intCurrentTextBoxleft / dblOldZoomValue
        intCurrentTextBoxwidth = intCurrentTextBoxwidth / dblOldZoomValue
        intCurrentTextBoxheight = intCurrentTextBoxheight / dblOldZoomValue
        intCurrentTextBoxtop = intCurrentTextBoxtop + intRTopoffSet
        intCurrentTextBoxleft = intCurrentTextBoxleft + intRLeftoffSet

        intCurrentTextBoxtop = intCurrentTextBoxtop - intRTopoffSet
        intCurrentTextBoxleft = intCurrentTextBoxleft - intRLeftoffSet
        intCurrentTextBoxtop = intCurrentTextBoxtop * dblCurrentZoomValue
        intCurrentTextBoxleft = intCurrentTextBoxleft * dblCurrentZoomValue
        intCurrentTextBoxwidth = intCurrentTextBoxwidth * dblCurrentZoomValue
        intCurrentTextBoxheight = intCurrentTextBoxheight * dblCurrentZoomValue
        intCurrentTextBoxtop = intCurrentTextBoxtop + intRTopoffSet
        intCurrentTextBoxleft = intCurrentTextBoxleft + intRLeftoffSet

        txt.Top = intCurrentTextBoxtop
        txt.Left = intCurrentTextBoxleft
        txt.Width = intCurrentTextBoxwidth
        txt.Height = intCurrentTextBoxheight
    End Sub

    Private Sub ApplyZoomToControl(ByVal PAN As Panel)

        Dim intCurrentPanelWidth As Integer
        Dim intCurrentPanelHeight As Integer
        Dim intRTopoffSet As Integer
        Dim intRLeftoffSet As Integer
        If dblOldZoomValue = dblCurrentZoomValue Then
            Exit Sub
        End If

        If dblOldZoomValue = dblCurrentZoomValue Then
            Exit Sub
        End If
        intRTopoffSet = RTop.Height
        intRLeftoffSet = RLeft.Width
        intCurrentPanelWidth = PAN.Width
        intCurrentPanelHeight = PAN.Height
        ' Height is measured below RTop and width to the right of RLeft; only the part beyond the
        ' rulers is scaled. Example with height 220, RTop 20, old 1, new 2: 200 scaled to 400,
        ' giving 420.
        intCurrentPanelHeight = intCurrentPanelHeight - intRTopoffSet
        intCurrentPanelWidth = intCurrentPanelWidth - intRLeftoffSet
        intCurrentPanelWidth = intCurrentPanelWidth / dblOldZoomValue
        intCurrentPanelHeight = intCurrentPanelHeight / dblOldZoomValue
        intCurrentPanelHeight = intCurrentPanelHeight + intRTopoffSet
        intCurrentPanelWidth = intCurrentPanelWidth + intRLeftoffSet

        intCurrentPanelHeight = intCurrentPanelHeight - intRTopoffSet
        intCurrentPanelWidth = intCurrentPanelWidth - intRLeftoffSet
        intCurrentPanelWidth = intCurrentPanelWidth * dblCurrentZoomValue
        intCurrentPanelHeight = intCurrentPanelHeight * dblCurrentZoomValue
        intCurrentPanelHeight = intCurrentPanelHeight + intRTopoffSet
        intCurrentPanelWidth = intCurrentPanelWidth + intRLeftoffSet
        PAN.Width = intCurrentPanelWidth
        PAN.Height = intCurrentPanelHeight
    End Sub

    ''' <summary>
    ''' Old zoom 0 is the state that Cancel sets, and in that state nothing is rescaled. Otherwise
    ''' the zoom is stepped out one level at a time until it reaches 1, rescaling the controls at
    ''' each step.
    ''' </summary>
    Private Sub setzoomTo1()
        If dblOldZoomValue = 0 Then
            Exit Sub
        End If
        ' Each Zoom(False) lowers the level by one and rescales everything, so from level 4 this
        ' loop runs three times.
        Do While dblCurrentZoomValue > 1
            Zoom(False)
        Loop

    End Sub


#Region "Save / Cancel Performed"

    Private Sub tsbtnSave_Click(sender As System.Object, e As System.EventArgs) Handles tsbtnSave.Click
        Try

            ' An empty name stops the save before any form-level field is changed.
            If txtName.Text = "" Then
                MessageBox.Show("Name is Compulsory Field", "FA", MessageBoxButtons.OK)
                Exit Sub
            End If
            dgvData.DataSource = Position
            dblRulerHeight = RulerHeight
            dblRulerWidth = RulerWidth
            strACName = txtName.Text
            ' Val reads the leading number and returns 0 for non-numeric text, so "12.5cm" gives
            ' 12.5 and "abc" gives 0.
            dblChqWidth = Val(txtWidth.Text)
            dblChqHeight = Val(txtHeight.Text)
            ' The grid is bound to Position just before the positions are read into dtPosition.
            dtPosition = FnGetPostions()

            strLbAddress = txtAddress.Text
            strLbCompany = txtCompany.Text
            strLbCCTel = txtTelNo.Text
            strLbCCEmail = txtEmail.Text
            dblLbTMargin = Val(txtTop.Text)
            dblLbBMargin = Val(txtBottom.Text)
            dblLbRTMargin = Val(txtRight.Text)
            dblLbLtMargin = Val(txtLeft.Text)
            dblLbSpace = Val(txtSpace.Text)
            dblLbSpaceRows = Val(txtsprows.Text)
            strLbImportedon = txtImportedOn.Text
            strLbPkdOn = txtPkdon.Text
            strLbLine1 = txtLine1.Text
            strLbLine2 = txtLine2.Text
            strLbLine3 = txtLine3.Text
            ' Every field assigned above is set before this call, so the stored template reflects
            ' the current entry controls.
            Dim blnTemplateInserted As Boolean = fnInsertOrUpdateLabelDetails()
            Dim ua As DataSet
            If blnTemplateInserted Then
                MessageBox.Show(clsMSG.fnSaveTemplate(), "FA", MessageBoxButtons.OK)
                ' On success the template list is refilled, the entry form is cleared and the
                ' template tab is shown; on failure the entered values stay on screen.
                prcFillBank()
                prcClearControls()

                TabControl1.SelectedTab = tbtemplate
            Else
                MessageBox.Show(clsMSG.fnFailure(" to Save Template"), "FA", MessageBoxButtons.OK)

            End If

        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try

    End Sub

    Private Sub tsbtnCancel_Click(sender As System.Object, e As System.EventArgs) Handles tsbtnCancel.Click
        prcClearControls()
        ' Setting the old level to 0 marks the zoom as reset, so setzoomTo1 exits without
        ' rescaling.
        dblOldZoomValue = 0

    End Sub

    Private Sub tsbtnrefresh_Click(sender As System.Object, e As System.EventArgs) Handles tsbtnrefresh.Click
        ' The form is reloaded first, then the entry controls are cleared.
        prcLoadForm()
        prcClearControls()
    End Sub

    Private Sub tsbtnquit_Click(sender As System.Object, e As System.EventArgs) Handles tsbtnquit.Click
        Me.Close()
    End Sub

#End Region

    Private Sub Address_TextChanged(sender As System.Object, e As System.EventArgs) Handles Address.TextChanged

    End Sub
End Class
