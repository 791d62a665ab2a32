''' <summary>
''' Offers a list of names to choose from: either the worksheets of an Excel workbook or the
''' TABLE_NAME values of a DataTable's rows. The chosen position comes back through SheetIndex,
''' which adds intIndexDiff. That offset is 1 for a workbook, because Worksheets is indexed from 1,
''' and 0 for the table list. OK and Cancel set DialogResult before closing.
''' </summary>
Public Class frmSheetSelect
    Private xlWb As Excel.Workbook
    ''' <summary>
    ''' Offset between the combo box's zero-based index and the index the caller uses.
    ''' </summary>
    Private intIndexDiff As Int32 = 0

    Public Property SheetIndex() As Int32
        Get
            If cmbSheet.SelectedIndex = -1 Then
                ' With nothing selected, returns the offset itself: 1, the first sheet, for a
                ' workbook, or 0 for a table list.
                Return (intIndexDiff)
            Else
                Return cmbSheet.SelectedIndex() + intIndexDiff
            End If
        End Get
        Set(ByVal value As Int32)
            ' Subtracts the offset, so asking for workbook sheet 3 selects combo item 2.
            cmbSheet.SelectedIndex() = value - intIndexDiff
        End Set
    End Property
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Public Sub New(ByVal xlWb As Excel.Workbook)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.xlWb = xlWb
        Dim f As Int32 = xlWb.Worksheets.Count
        ' Names are added in sheet order, so combo item i-1 holds sheet i.
        For i As Int32 = 1 To f
            Me.cmbSheet.Items.Add(xlWb.Worksheets(i).Name)
        Next
        cmbSheet.SelectedIndex = 0
        intIndexDiff = 1
    End Sub
    Public Sub New(ByVal dtTable As DataTable)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        If dtTable Is Nothing Then
            ' A missing table presets Cancel and leaves the list empty.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            For i As Int32 = 0 To dtTable.Rows.Count - 1
                Me.cmbSheet.Items.Add(dtTable.Rows(i).Item("TABLE_NAME"))
            Next
        End If
        ' Guarded because setting SelectedIndex to 0 on an empty ComboBox throws.
        If cmbSheet.Items.Count > 0 Then cmbSheet.SelectedIndex = 0
        intIndexDiff = 0
    End Sub

#Region "Scale Form"
    Sub ScaleForm(ByVal WindowsForm As Form)
        Using graph As Graphics = WindowsForm.CreateGraphics
            Dim scaleFactor As Single = 1.0!
            If graph.DpiX > 96 Then
                scaleFactor = (graph.DpiX / 96)
            End If

            If WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions Then
                ' http://msdn.microsoft.com/en-us/library/system.windows.forms.form.scale.aspx
                WindowsForm.Scale(scaleFactor)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Scales only above 96 DPI, the same way as the settings form.
    ''' </summary>
    Private Sub frmSheetSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Using graph As Graphics = Me.CreateGraphics
            If graph.DpiX > 96 Then
                Call ScaleForm(Me)
            End If
        End Using
    End Sub
#End Region
End Class
