' Lets a user pick sort fields from a list of available fields and turns them into a bracketed
' Order By clause. Two list boxes hold DataTables: lstTotFields holds the available rows and
' lstOrderedFields holds the chosen ones. The Add, Remove and Remove All handlers move rows
' between the two tables and rebind both lists after each move. The caller supplies the available
' table through DataSource, the ordered table is created on the first Add, and BtnUp reorders it.
' prcFormOrderBy then reads the ordered list in display order into OrderByClause and
' OrderOnlyItem, while prcCancelOrderBy moves the chosen rows back and empties both results.
Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Data

Partial Public Class OrderBuilder

    ''' <summary>
    ''' Get/set the total fields datasource
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataSource() As DataTable
        Get
            ' Reads the table back from the available list, so after moves it holds only the rows
            ' not yet chosen, plus an Order column once the first Add has run.
            Return CType(lstTotFields.DataSource, DataTable)
        End Get
        Set(ByVal Value As DataTable)
            lstTotFields.DataSource = Value
        End Set
    End Property

    ''' <summary>
    ''' DisplayMember and ValueMember pass through to the available list, and each Add, Remove or
    ''' Remove All resets both to the table's first column.
    ''' </summary>
    Public Property DisplayMember() As String
        Get
            Return lstTotFields.DisplayMember
        End Get
        Set(ByVal value As String)
            lstTotFields.DisplayMember = value
        End Set
    End Property
    Public Property ValueMember() As String
        Get
            Return lstTotFields.ValueMember
        End Get
        Set(ByVal value As String)
            lstTotFields.ValueMember = value
        End Set
    End Property
    ''' <summary>
    ''' Right now blank
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OrderBuilder_Load(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Add to order by
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnAdd_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles BtnAdd.Click

        Dim tabStdList As DataTable
        Dim tabOrderList As DataTable
        Dim rwvStdList As DataRowView
        Dim rwTab As DataRow

        tabStdList = CType(lstTotFields.DataSource, DataTable)
        tabOrderList = CType(lstOrderedFields.DataSource, DataTable)

        ' Nothing happens without an available table or a selected field.
        If tabStdList Is Nothing Then
            Exit Sub
        End If
        If lstTotFields.SelectedItem Is Nothing Then
            Exit Sub
        End If
        ' On the first Add the available table gains an Order column defaulting to Asc, and the
        ' ordered table is made with just col and Order. ImportRow copies values by column name,
        ' so the field name only carries over when the available table's first column is named
        ' col.
        If tabOrderList Is Nothing Then
            tabOrderList = New DataTable
            tabStdList.Columns.Add("Order", GetType(System.String))
            tabStdList.Columns("Order").DefaultValue = "Asc"
            ' Add initial columns.
            tabOrderList.Columns.Add("col", GetType(System.String))
            tabOrderList.Columns.Add("Order", GetType(System.String))
        End If

        ' The selected item is a DataRowView over the available table, so its Row is the table row
        ' to move.
        rwvStdList = CType(lstTotFields.SelectedItem, DataRowView)
        rwTab = rwvStdList.Row

        ' The radio button picks the direction at the moment of the move, so later changes to
        ' OptAsc leave rows already added unchanged.
        rwTab("Order") = IIf(OptAsc.Checked, "Asc", "Desc")
        tabOrderList.ImportRow(rwTab)
        tabStdList.Rows.Remove(rwTab)

        ' Clearing and resetting DataSource rebinds the list to the changed table, and both lists
        ' then show and return their table's first column.
        lstTotFields.DataSource = Nothing
        lstTotFields.DataSource = tabStdList
        lstTotFields.DisplayMember = tabStdList.Columns.Item(0).ColumnName.ToString
        lstTotFields.ValueMember = tabStdList.Columns.Item(0).ColumnName.ToString

        lstOrderedFields.DataSource = Nothing
        lstOrderedFields.DataSource = tabOrderList
        lstOrderedFields.DisplayMember = tabOrderList.Columns.Item(0).ColumnName.ToString
        lstOrderedFields.ValueMember = tabOrderList.Columns.Item(0).ColumnName.ToString

    End Sub
    ''' <summary>
    ''' Add remove
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnRemove_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles BtnRemove.Click
        Dim tabStdList As DataTable
        Dim tabOrderList As DataTable
        Dim rwvStdList As DataRowView


        ' Remove needs the ordered table from a prior Add and a selected ordered item, and
        ' otherwise does nothing.
        tabStdList = CType(lstTotFields.DataSource, DataTable)
        tabOrderList = CType(lstOrderedFields.DataSource, DataTable)
        If tabOrderList Is Nothing Then
            Exit Sub
        End If


        ' ********************************************************************
        ' Get the selected row from the table (as a row view) and add its 
        ' contents to the other column
        rwvStdList = CType(lstOrderedFields.SelectedItem, DataRowView)
        If rwvStdList Is Nothing Then
            Exit Sub
        End If
        ' The row goes back to the available table with its col and Order values landing in
        ' columns of the same name, and it is appended at the end of that table rather than at its
        ' former place.
        tabStdList.ImportRow(rwvStdList.Row)
        tabOrderList.Rows.Remove(rwvStdList.Row)

        lstTotFields.DataSource = Nothing
        lstTotFields.DataSource = tabStdList
        lstTotFields.DisplayMember = tabStdList.Columns.Item(0).ColumnName.ToString
        lstTotFields.ValueMember = tabStdList.Columns.Item(0).ColumnName.ToString

        lstOrderedFields.DataSource = Nothing
        lstOrderedFields.DataSource = tabOrderList
        lstOrderedFields.DisplayMember = tabOrderList.Columns.Item(0).ColumnName.ToString
        lstOrderedFields.ValueMember = tabOrderList.Columns.Item(0).ColumnName.ToString

    End Sub
    ''' <summary>
    ''' Add remove all
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnRemoveAll_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles BtnRemoveAll.Click
        prcRemoveAll()
    End Sub

    ''' <summary>
    ''' Moves the ordered rows back to the available table and empties the ordered table, for both
    ''' Remove All and cancel.
    ''' </summary>
    Private Sub prcRemoveAll()
        Dim tabStdList As DataTable
        Dim tabOrderList As DataTable
        Dim rwvStdList As DataRowView
        Dim ndx As Int32


        tabStdList = CType(lstTotFields.DataSource, DataTable)
        tabOrderList = CType(lstOrderedFields.DataSource, DataTable)
        If tabOrderList Is Nothing Then
            Exit Sub
        End If


        ' ********************************************************************
        ' Add the contents of each row in the ordered list back to the
        ' available list

        For ndx = 0 To tabOrderList.Rows.Count - 1
            ' Items are read by index up to the table's row count, so this expects the list to
            ' show one item per row of the ordered table.
            If lstOrderedFields.Items(ndx) Is Nothing Then
            Else
                rwvStdList = CType(lstOrderedFields.Items(ndx), DataRowView)
                tabStdList.ImportRow(rwvStdList.Row)
            End If
        Next

        ' Clearing only after the loop keeps the list indexes stable while the rows are copied.
        tabOrderList.Rows.Clear()

        lstTotFields.DataSource = Nothing
        lstTotFields.DataSource = tabStdList
        lstTotFields.DisplayMember = tabStdList.Columns.Item(0).ColumnName.ToString
        lstTotFields.ValueMember = tabStdList.Columns.Item(0).ColumnName.ToString

        lstOrderedFields.DataSource = Nothing
        lstOrderedFields.DataSource = tabOrderList
        lstOrderedFields.DisplayMember = tabOrderList.Columns.Item(0).ColumnName.ToString
        lstOrderedFields.ValueMember = tabOrderList.Columns.Item(0).ColumnName.ToString

    End Sub

    ''' <summary>
    ''' Holds the clause built by the last prcFormOrderBy, or an empty string after a cancel.
    ''' </summary>
    Public ReadOnly Property OrderByClause() As String
        Get
            Return strOrderByClause
        End Get
    End Property

    ''' <summary>
    ''' Both fields are Nothing until prcFormOrderBy or prcCancelOrderBy first runs.
    ''' </summary>
    Private strOrderByClause As String
    Private strOrderOnlyItems As String

    Public ReadOnly Property OrderOnlyItem() As String
        Get
            Return strOrderOnlyItems
        End Get
    End Property

    ''' <summary>
    ''' Builds both results from the ordered list in its displayed order, each field name bracketed
    ''' with any ] doubled and followed by its direction.
    ''' </summary>
    Public Sub prcFormOrderBy()
        Dim tabOrderList As DataTable
        Dim rwvOrderList As DataRowView
        Dim ndx As Int32
        Dim strSel1 As String
        Dim strSel2 As String
        Dim str8 As String

        strOrderByClause = ""
        strOrderOnlyItems = ""
        tabOrderList = CType(lstOrderedFields.DataSource, DataTable)
        If tabOrderList Is Nothing Then
            Exit Sub
        End If
        If tabOrderList.Rows.Count = 0 Then
            Exit Sub
        End If
        ' With no sort table or no rows this method exits earlier and leaves both results
        ' empty.
        strOrderByClause = ""
        ' strSel2 is the keyword prefix, strSel1 collects the bracketed terms and str8 collects
        ' the bare names.
        strSel2 = " Order By "
        strSel1 = " "
        str8 = ""

        For ndx = 0 To tabOrderList.Rows.Count - 1
            rwvOrderList = CType(lstOrderedFields.Items(ndx), DataRowView)
            ' For a field a]b sorted Desc this appends "  [a]]b] Desc ,".
            strSel1 = strSel1 & "  [" & Replace(rwvOrderList.Item("col").ToString, "]", "]]") & "] " & _
                rwvOrderList.Item("Order").ToString & " ,"
            str8 = str8 + rwvOrderList.Item("col").ToString + ","
        Next ndx
        ' Trimming and then dropping the last character removes the trailing comma; rows Name Asc
        ' and Qty Desc give "Order By    [Name] Asc ,  [Qty] Desc " with a trailing space.
        strOrderByClause = Mid(Trim(strSel2 & strSel1), 1, Len(Trim(strSel2 & strSel1)) - 1)
        ' Names here are neither bracketed nor escaped, so the same two rows give "Name,Qty".
        strOrderOnlyItems = Mid(Trim(str8), 1, Len(Trim(str8)) - 1)
    End Sub
    Private Sub BtnOk_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles BtnOk.Click
        ' OK builds the results from the ordered list as it stands.
        prcFormOrderBy()

    End Sub
   
    ''' <summary>
    ''' Moves the chosen rows back to the available list and clears both results, so OrderByClause
    ''' reads empty afterwards.
    ''' </summary>
    Public Sub prcCancelOrderBy()
        prcRemoveAll()
        strOrderByClause = ""
        strOrderOnlyItems = ""
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, _
   ByVal e As System.EventArgs) Handles BtnCancel.Click
        prcCancelOrderBy()

    End Sub

    Private Sub BtnUp_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles BtnUp.Click

        Dim rwvOrderList As DataRowView
        Dim rwTmp As DataRow
        Dim tabOrderList As DataTable
        Dim ndx As Int32


        If lstOrderedFields Is Nothing Then
            Exit Sub
        End If
        If lstOrderedFields.SelectedItem Is Nothing Then
            Exit Sub
        End If
        ' The first item cannot move higher.
        If lstOrderedFields.SelectedIndex = 0 Then
            Exit Sub
        End If
        rwvOrderList = CType(lstOrderedFields.SelectedItem, DataRowView)
        ' The row's values are copied, as removing a row clears it, and inserted one place higher.
        tabOrderList = CType(lstOrderedFields.DataSource, DataTable)
        rwTmp = tabOrderList.NewRow()
        rwTmp.ItemArray = rwvOrderList.Row.ItemArray
        ' The list index is used as the table row index, so this relies on the list showing rows
        ' in table order.
        ndx = lstOrderedFields.SelectedIndex
        tabOrderList.Rows.RemoveAt(ndx)
        ' For the item at index 2, the copy goes in at index 1 and the row that was at index 1
        ' shifts to 2, so prcFormOrderBy then emits the moved field one place earlier.
        tabOrderList.Rows.InsertAt(rwTmp, ndx - 1)

    End Sub

End Class
