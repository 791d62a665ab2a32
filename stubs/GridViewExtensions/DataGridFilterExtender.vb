' GridViewExtensions replacement: the grid filter component that TemplateBuilder's frmTemplateBuilder places on
' its form, in place of the GridViewExtensions library, which no package registry serves. Given a
' DataGridView, it puts a text box under each column header; a row stays visible while every
' column's cell text contains the text typed in that column's box (case ignored). Each column's
' filter is made by FilterFactory (a TextGridFilter by default).

Public Class DataGridFilterExtender
    Inherits Component
    Implements ISupportInitialize

#Region "Declarations"
    Private dgvGrid As DataGridView
    Private ReadOnly dicFilters As New Dictionary(Of DataGridViewColumn, GridFilters.TextGridFilter)
#End Region

#Region "Properties"
    Public Property FilterFactory As GridFilterFactories.DefaultGridFilterFactory

    ''' <summary>
    ''' The grid to filter; Nothing filters none.
    ''' </summary>
    Public Property DataGridView As DataGridView
        Get
            Return dgvGrid
        End Get
        Set(ByVal value As DataGridView)
            dgvGrid = value
            If dgvGrid Is Nothing Then Exit Property
            Dim intBoxHeight As Integer = New TextBox().PreferredHeight
            dgvGrid.ColumnHeadersDefaultCellStyle.Padding = New Padding(0, 0, 0, intBoxHeight)
            dgvGrid.ColumnHeadersHeight += intBoxHeight
            For Each dgcColumn As DataGridViewColumn In dgvGrid.Columns
                prcAddFilter(dgcColumn)
            Next
            AddHandler dgvGrid.ColumnAdded, Sub(sender, e) prcAddFilter(e.Column)
            AddHandler dgvGrid.ColumnRemoved, AddressOf prcRemoveFilter
            AddHandler dgvGrid.ColumnWidthChanged, Sub(sender, e) prcLayout()
            AddHandler dgvGrid.ColumnDisplayIndexChanged, Sub(sender, e) prcLayout()
            AddHandler dgvGrid.Scroll, Sub(sender, e) prcLayout()
            AddHandler dgvGrid.Layout, Sub(sender, e) prcLayout()
            AddHandler dgvGrid.DataBindingComplete, Sub(sender, e) prcApplyFilter()
            prcLayout()
        End Set
    End Property
#End Region

#Region "Filtering"
    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    Private Sub prcAddFilter(ByVal dgcColumn As DataGridViewColumn)
        Dim gflFilter As GridFilters.TextGridFilter = If(FilterFactory, New GridFilterFactories.DefaultGridFilterFactory).fnCreateGridFilter()
        dicFilters(dgcColumn) = gflFilter
        dgvGrid.Controls.Add(gflFilter.txtFilter)
        AddHandler gflFilter.txtFilter.TextChanged, Sub(sender, e) prcApplyFilter()
        prcLayout()
    End Sub

    Private Sub prcRemoveFilter(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        dicFilters(e.Column).txtFilter.Dispose()
        dicFilters.Remove(e.Column)
        prcApplyFilter()
    End Sub

    ''' <summary>
    ''' Puts each column's box in the lower part of its header; a column not on screen hides it.
    ''' </summary>
    Private Sub prcLayout()
        For Each kvFilter As KeyValuePair(Of DataGridViewColumn, GridFilters.TextGridFilter) In dicFilters
            Dim rctColumn As Rectangle = dgvGrid.GetColumnDisplayRectangle(kvFilter.Key.Index, False)
            With kvFilter.Value.txtFilter
                .Visible = rctColumn.Width > 0
                .SetBounds(rctColumn.X, dgvGrid.ColumnHeadersHeight - .Height, rctColumn.Width, .Height)
            End With
        Next
    End Sub

    Private Sub prcApplyFilter()
        ' The current row cannot be hidden, so the current cell is cleared first.
        dgvGrid.CurrentCell = Nothing
        For Each dgrRow As DataGridViewRow In dgvGrid.Rows
            If dgrRow.IsNewRow Then Continue For
            dgrRow.Visible = dicFilters.All(Function(kvFilter) kvFilter.Value.fnMatches(dgrRow.Cells(kvFilter.Key.Index).FormattedValue))
        Next
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
#End Region
End Class

Namespace GridFilters
    ''' <summary>
    ''' One column's filter: its text box, and whether a cell's text passes it.
    ''' </summary>
    Public Class TextGridFilter
        Friend ReadOnly txtFilter As New TextBox

        Friend Function fnMatches(ByVal objValue As Object) As Boolean
            Return Convert.ToString(objValue).IndexOf(txtFilter.Text, StringComparison.OrdinalIgnoreCase) >= 0
        End Function
    End Class
End Namespace

Namespace GridFilterFactories
    ''' <summary>
    ''' Makes each column's filter, of type DefaultGridFilterType. The other settings are kept as
    ''' given: every column gets a text filter.
    ''' </summary>
    Public Class DefaultGridFilterFactory
        Public Property CreateDistinctGridFilters As Boolean
        Public Property DefaultGridFilterType As Type = GetType(GridFilters.TextGridFilter)
        Public Property DefaultShowDateInBetweenOperator As Boolean
        Public Property DefaultShowNumericInBetweenOperator As Boolean
        Public Property HandleEnumerationTypes As Boolean
        Public Property MaximumDistinctValues As Integer

        Friend Function fnCreateGridFilter() As GridFilters.TextGridFilter
            Return CType(Activator.CreateInstance(DefaultGridFilterType), GridFilters.TextGridFilter)
        End Function
    End Class
End Namespace
