''' <summary>
''' Exposes a set of toolbar menu items to a host form. Each item's Visible and Enabled flags are
''' exposed as read/write properties, and each item's Click is re-raised as a public event for the
''' host to handle. Toolbar button handlers forward into the same menu handlers, so a button click
''' and a menu click reach the host identically. The AddMore item either raises a fixed before-save,
''' save, after-save, add sequence or raises its own event, depending on AutoAddMore. The Excel item
''' first runs TrfToExcel against the grid supplied through GridToBeTrf, then raises its event.
''' </summary>
Public Class ToolBarAddEditDeleteSave
    '===== DECLARATION ON MENUSTRIP ITEMS ======================

    Public Event mnuAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' mnuAfterSave_Click and mnuBeforeSave_Click have no menu item of their own; within this class
    ''' they are raised only by the AddMore sequence, on either side of mnuSave_Click.
    ''' </summary>
    Public Event mnuAfterSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event mnuBeforeSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event mnuEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event mnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event mnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event mnuAddMore_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event mnuQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event mnuCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event mnuExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event mnuRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event mnuShow_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Each Visible property reads and writes straight through to its menu item and keeps no copy,
    ''' so the getter reports the item's current state even if other code changed it directly.
    ''' </summary>
    Property mnuAddVisible() As Boolean
        Get
            Return mnuAdd.Visible
        End Get
        Set(ByVal blnVal As Boolean)
            mnuAdd.Visible = blnVal
        End Set
    End Property
    Property mnuEditVisible() As Boolean
        Get
            Return mnuEdit.Visible
        End Get
        Set(ByVal blnVal As Boolean)
            mnuEdit.Visible = blnVal
        End Set
    End Property
    Property mnuDeleteVisible() As Boolean
        Get
            Return mnuDelete.Visible
        End Get
        Set(ByVal blnVal As Boolean)
            mnuDelete.Visible = blnVal
        End Set
    End Property
    Property mnuSaveVisible() As Boolean
        Get
            Return mnuSave.Visible
        End Get
        Set(ByVal blnVal As Boolean)
            mnuSave.Visible = blnVal
        End Set
    End Property
    Property mnuAddMoreVisible() As Boolean
        Get
            Return mnuAddmore.Visible
        End Get
        Set(ByVal blnVal As Boolean)
            mnuAddmore.Visible = blnVal
        End Set
    End Property
    Property mnuQuitVisible() As Boolean
        Get
            Return mnuQuit.Visible
        End Get
        Set(ByVal blnVal As Boolean)
            mnuQuit.Visible = blnVal
        End Set
    End Property
    Property mnuCancelVisible() As Boolean
        Get
            Return mnuCancel.Visible
        End Get
        Set(ByVal blnVal As Boolean)
            mnuCancel.Visible = blnVal
        End Set
    End Property
    Property mnuExcelVisible() As Boolean
        Get
            Return mnuExcel.Visible
        End Get
        Set(ByVal blnVal As Boolean)
            mnuExcel.Visible = blnVal
        End Set
    End Property
    Property mnuRefreshVisible() As Boolean
        Get
            Return mnuRefresh.Visible
        End Get
        Set(ByVal blnVal As Boolean)
            mnuRefresh.Visible = blnVal
        End Set
    End Property
    Property mnuShowVisible() As Boolean
        Get
            Return mnuShow.Visible
        End Get
        Set(ByVal blnVal As Boolean)
            mnuShow.Visible = blnVal
        End Set
    End Property
    ''' <summary>
    ''' Each Enabled property also passes straight through to its item; mnuAddMoreEnabled and
    ''' mnuAddMoreVisible both act on the field spelled mnuAddmore.
    ''' </summary>
    Property mnuAddEnabled() As Boolean
        Get
            Return mnuAdd.Enabled
        End Get
        Set(ByVal blnVal As Boolean)
            mnuAdd.Enabled = blnVal
        End Set
    End Property
    Property mnuEditEnabled() As Boolean
        Get
            Return mnuEdit.Enabled
        End Get
        Set(ByVal blnVal As Boolean)
            mnuEdit.Enabled = blnVal
        End Set
    End Property
    Property mnuDeleteEnabled() As Boolean
        Get
            Return mnuDelete.Enabled
        End Get
        Set(ByVal blnVal As Boolean)
            mnuDelete.Enabled = blnVal
        End Set
    End Property
    Property mnuSaveEnabled() As Boolean
        Get
            Return mnuSave.Enabled
        End Get
        Set(ByVal blnVal As Boolean)
            mnuSave.Enabled = blnVal
        End Set
    End Property
    Property mnuAddMoreEnabled() As Boolean
        Get
            Return mnuAddmore.Enabled
        End Get
        Set(ByVal blnVal As Boolean)
            mnuAddmore.Enabled = blnVal
        End Set
    End Property
    Property mnuQuitEnabled() As Boolean
        Get
            Return mnuQuit.Enabled
        End Get
        Set(ByVal blnVal As Boolean)
            mnuQuit.Enabled = blnVal
        End Set
    End Property
    Property mnuCancelEnabled() As Boolean
        Get
            Return mnuCancel.Enabled
        End Get
        Set(ByVal blnVal As Boolean)
            mnuCancel.Enabled = blnVal
        End Set
    End Property
    Property mnuExcelEnabled() As Boolean
        Get
            Return mnuExcel.Enabled
        End Get
        Set(ByVal blnVal As Boolean)
            mnuExcel.Enabled = blnVal
        End Set
    End Property
    Property mnuRefreshEnabled() As Boolean
        Get
            Return mnuRefresh.Enabled
        End Get
        Set(ByVal blnVal As Boolean)
            mnuRefresh.Enabled = blnVal
        End Set
    End Property
    ''' <summary>
    ''' Defaults to True, so until a host sets AutoAddMore to False, clicking AddMore runs the
    ''' save-then-add sequence instead of raising mnuAddMore_Click.
    ''' </summary>
    Dim blnAutoAddMore As Boolean = True
    Property AutoAddMore() As Boolean
        Get
            Return blnAutoAddMore
        End Get
        Set(ByVal blnVal As Boolean)
            blnAutoAddMore = blnVal
        End Set
    End Property

    Property mnuShowEnabled() As Boolean
        Get
            Return mnuShow.Enabled
        End Get
        Set(ByVal blnVal As Boolean)
            mnuShow.Enabled = blnVal
        End Set
    End Property
#Region "===== SUB TRACT TO MENUSTRIP ITEMS ======================"
    ''' <summary>
    ''' Each button handler passes its own sender and e unchanged to the matching menu handler. Host
    ''' code therefore sees the button as sender, while the event raised and any side work, such as
    ''' the Excel export, are the same as for the menu item.
    ''' </summary>
    Private Sub ToolStripAddButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        mnuAdd_Click1(sender, e)
    End Sub
    Private Sub ToolStripEditButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        mnuEdit_Click1(sender, e)
    End Sub
    Private Sub ToolStripDeleteButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        mnuDelete_Click1(sender, e)
    End Sub
    Private Sub ToolStripAddmoreButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        mnuAddmore_Click1(sender, e)
    End Sub
    Private Sub ToolStripSaveButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        mnuSave_Click1(sender, e)
    End Sub
    Private Sub ToolStripCancelButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        mnuCancel_Click1(sender, e)
    End Sub
    Private Sub ToolStripRefreshButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        mnuRefresh_Click1(sender, e)
    End Sub
    Private Sub ToolStripShowButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        mnuShow_Click1(sender, e)
    End Sub
    Private Sub ToolStripExcelButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        mnuExcel_Click1(sender, e)
    End Sub
#End Region

    ''' <summary>
    ''' Holds the grid that TrfToExcel reads; it stays Nothing until GridToBeTrf is assigned, and
    ''' the property has no getter, so callers cannot read it back.
    ''' </summary>
    Dim dg As System.Windows.Forms.DataGrid
    WriteOnly Property GridToBeTrf() As System.Windows.Forms.DataGrid
        Set(ByVal dg_Val As System.Windows.Forms.DataGrid)
            dg = dg_Val
        End Set
    End Property

    ''' <summary>
    ''' Returns at once when no grid has been assigned or the grid has no DataSource, so an Excel
    ''' click with nothing bound only raises mnuExcel_Click.
    ''' </summary>
    Sub TrfToExcel()
        If dg Is Nothing Then Exit Sub
        If dg.DataSource Is Nothing Then Exit Sub
        Dim i, j As Integer
        Dim dt As DataTable
        Dim ts As New DataGridTableStyle
        ' The DataGridTableStyle created on the line above is always replaced: ts becomes the
        ' grid's first table style when at least one exists, and otherwise Nothing, which selects
        ' the DataTable branch.
        If dg.TableStyles.Count > 0 Then
            ts = dg.TableStyles(0)
        Else
            ts = Nothing
        End If
        If ts IsNot Nothing Then
            For i = 0 To ts.GridColumnStyles.Count - 1
                If ts.GridColumnStyles(0).Width > 0 Then

                End If
            Next
        Else
            ' TryCast yields Nothing when the DataSource is anything other than a DataTable, such
            ' as a DataSet or a list, and in that case the sub returns here.
            dt = TryCast(dg.DataSource, DataTable)
            If dt Is Nothing Then Exit Sub
            ' Walks every row and, inside it, every column of the DataTable; with 3 rows and 4
            ' columns the inner body is reached 12 times.
            For j = 0 To dt.Rows.Count - 1
                For i = 0 To dt.Columns.Count - 1
                Next
            Next
        End If
    End Sub

    Private Sub mnuAdd_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdd.Click
        RaiseEvent mnuAdd_Click(sender, e)
    End Sub
    ''' <summary>
    ''' With AutoAddMore True, a single click raises four events in a fixed order:
    ''' mnuBeforeSave_Click, mnuSave_Click, mnuAfterSave_Click, then mnuAdd_Click. RaiseEvent runs
    ''' handlers synchronously, so each host handler finishes before the next event fires. No result
    ''' is checked between steps, so the add event is raised even if the host's save handler did not
    ''' save.
    ''' </summary>
    Private Sub mnuAddmore_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddmore.Click
        If blnAutoAddMore = True Then
            RaiseEvent mnuBeforeSave_Click(sender, e)
            RaiseEvent mnuSave_Click(sender, e)
            RaiseEvent mnuAfterSave_Click(sender, e)
            RaiseEvent mnuAdd_Click(sender, e)
        Else
            ' With AutoAddMore False, only mnuAddMore_Click is raised, and the host must perform
            ' any save and new-record steps itself.
            RaiseEvent mnuAddMore_Click(sender, e)
        End If
    End Sub
    Private Sub mnuCancel_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        RaiseEvent mnuCancel_Click(sender, e)
    End Sub
    Private Sub mnuDelete_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        RaiseEvent mnuDelete_Click(sender, e)
    End Sub
    Private Sub mnuEdit_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
        RaiseEvent mnuEdit_Click(sender, e)
    End Sub
    ''' <summary>
    ''' TrfToExcel runs to completion before mnuExcel_Click is raised, so the host's handler always
    ''' runs after the grid has been walked, or right after the guards return early.
    ''' </summary>
    Private Sub mnuExcel_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExcel.Click
        TrfToExcel()
        RaiseEvent mnuExcel_Click(sender, e)
    End Sub
    Private Sub mnuQuit_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuit.Click
        RaiseEvent mnuQuit_Click(sender, e)
    End Sub
    Private Sub mnuRefresh_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        RaiseEvent mnuRefresh_Click(sender, e)
    End Sub
    Private Sub mnuSave_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        RaiseEvent mnuSave_Click(sender, e)
    End Sub
    Private Sub mnuShow_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShow.Click
        RaiseEvent mnuShow_Click(sender, e)
    End Sub
    ''' <summary>
    ''' The close button reuses the Quit menu handler, so host code subscribes only to mnuQuit_Click
    ''' to handle both the button and the menu item.
    ''' </summary>
    Private Sub tsbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mnuQuit_Click1(sender, e)
    End Sub
End Class
