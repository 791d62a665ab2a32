' Lets the user build a SQL filter in a grid where each row names a field, a comparison, a value
' and an And/Or joiner, and turns those rows into a WHERE condition. BuildCriteria walks the grid,
' or returns a preset condition when auto-select is on, and stores the result in WhereClause.
' MakeQuery calls it and merges that condition into the base query given through BasicQuery,
' exposing the result as BuiltQuery. Grid contents can also be saved as a four-column DataTable or
' a ©-delimited string, and loaded back from either. FillFields must run after the field source
' and member properties are set, so the Fields column can list them.
Imports System.ComponentModel

Public Class CriteriaBuilder
#Region "Properties"
    Private blnAutoSelect As Boolean
    ''' <summary>
    ''' When true, BuildCriteria skips the grid entirely and returns AutoSelectCriteria unchanged.
    ''' </summary>
    Public Property AutoSelete() As Boolean
        Get
            Return blnAutoSelect
        End Get
        Set(ByVal value As Boolean)
            Me.blnAutoSelect = value
        End Set
    End Property
    Private strAutoSelectCriteria As String
    ''' <summary>
    ''' Returned verbatim by BuildCriteria under auto-select, so it must already be a complete
    ''' condition; an empty or Nothing value makes MakeQuery leave the base query as it is.
    ''' </summary>
    Public Property AutoSelectCriteria() As String
        Get
            Return strAutoSelectCriteria
        End Get
        Set(ByVal value As String)
            Me.strAutoSelectCriteria = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and replaces the grid's DataSource directly; prcSetCDForRepset appends its parsed rows
    ''' to whatever table is bound here.
    ''' </summary>
    Public Property getDataTable() As DataTable
        Get
            Return dgvCriteria.DataSource
        End Get
        Set(ByVal value As DataTable)
            dgvCriteria.DataSource = value
        End Set
    End Property

    Private FDataSource As DataTable
    ''' <summary>
    ''' Read only when FillFields runs, so a later change has no effect on the Fields column until
    ''' FillFields is called again.
    ''' </summary>
    Public Property FieldDataSource() As DataTable
        Get
            Return Me.FDataSource
        End Get
        Set(ByVal value As DataTable)
            Me.FDataSource = value
        End Set
    End Property
    Private FValueMember As String
    Public Property FieldsValueMember() As String
        Get
            Return Me.FValueMember
        End Get
        Set(ByVal value As String)
            Me.FValueMember = value
        End Set
    End Property
    Private FDisplayMember As String
    Public Property FieldsDisplayMember() As String
        Get
            Return Me.FDisplayMember
        End Get
        Set(ByVal value As String)
            Me.FDisplayMember = value
        End Set
    End Property
    ''' <summary>
    ''' Assigned only by MakeQuery, so it stays Nothing until MakeQuery has run at least once.
    ''' </summary>
    Private strBuiltQuery As String
    Public ReadOnly Property BuiltQuery() As String
        Get
            Return strBuiltQuery
        End Get
    End Property
    ''' <summary>
    ''' Rebuilt by each grid pass of BuildCriteria; it keeps its old text when auto-select returns
    ''' early.
    ''' </summary>
    Private strWhereClause As String
    Public ReadOnly Property WhereClause() As String
        Get
            Return strWhereClause
        End Get
    End Property
    Private strBasicQuery As String
    ''' <summary>
    ''' MakeQuery extends this base text; the merged result is read back through BuiltQuery.
    ''' </summary>
    Public WriteOnly Property BasicQuery() As String
        Set(ByVal value As String)
            strBasicQuery = value
        End Set
    End Property
    Private blnEnableHeaderVisualStyle As Boolean
    Public Property EnableHeaderVisualStyle() As Boolean
        Get
            Return Me.dgvCriteria.EnableHeadersVisualStyles
        End Get
        Set(ByVal value As Boolean)
            Me.dgvCriteria.EnableHeadersVisualStyles = value
        End Set
    End Property
    Public Property ColumnHeaderBackColor() As Color
        Get
            Return Me.dgvCriteria.ColumnHeadersDefaultCellStyle.BackColor
        End Get
        Set(ByVal value As Color)
            Me.dgvCriteria.ColumnHeadersDefaultCellStyle.BackColor = value
        End Set
    End Property
    Public Property RowHeaderBackColor() As Color
        Get
            Return Me.dgvCriteria.RowHeadersDefaultCellStyle.BackColor
        End Get
        Set(ByVal value As Color)
            Me.dgvCriteria.RowHeadersDefaultCellStyle.BackColor = value
        End Set
    End Property
    ''' <summary>
    ''' Copies the stored source and member names onto the Fields combo column at call time, and
    ''' freezes that column so it stays visible when the grid scrolls horizontally.
    ''' </summary>
    Public Sub FillFields()
        With Fields
            .DataSource = FDataSource
            .DisplayMember = FDisplayMember
            .ValueMember = FValueMember
            .DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
            .Frozen = True
        End With
    End Sub
    ''' <summary>
    ''' Produces BuiltQuery from the base query plus the current criteria; with no criteria the base
    ''' query is copied unchanged.
    ''' </summary>
    Public Sub MakeQuery()
        Dim strClause As String = BuildCriteria()
        If strClause <> "" Then
            ' Any "WHERE" in the base query, in any case, puts the existing condition and the
            ' clause each in parentheses, joined with AND. Example: "SELECT * FROM T WHERE X=1"
            ' becomes "... WHERE (X=1) AND ((...))". Without one, " where " plus the clause is appended.
            Dim intWhere As Integer = InStr(UCase(strBasicQuery), "WHERE")
            If intWhere > 0 Then
                strBuiltQuery = strBasicQuery.Substring(0, intWhere + 4) & " (" & strBasicQuery.Substring(intWhere + 4) & ") AND (" & strClause & ")"
            Else
                strBuiltQuery = strBasicQuery & "  where " & strClause
            End If
        Else
            strBuiltQuery = strBasicQuery
        End If
    End Sub
    ''' <summary>
    ''' Turns filled grid rows into one condition, each row comparing a bracket-quoted field with a
    ''' single-quoted literal, and records the result in WhereClause.
    ''' </summary>
    Public Function BuildCriteria() As String
        If blnAutoSelect = True Then
            Return strAutoSelectCriteria
        End If
        Dim intLooper As Integer = 0
        Dim strFields As String = ""
        Dim strOp As String = ""
        Dim strOperator As String = ""
        Dim strAddOp As String = ""
        Dim strValue As String = ""
        ' Cleared first because each qualifying row below wraps or extends the text already built.
        strWhereClause = ""
        For intLooper = 0 To dgvCriteria.Rows.Count - 1
            strFields = dgvCriteria("Fields", intLooper).Value
            ' Single quotes in the value are doubled so the text can sit inside a quoted SQL
            ' literal; for example O'Brien becomes O''Brien.
            strValue = Replace(Trim(dgvCriteria("Value", intLooper).Value), "'", "''")
            ' Any joiner other than and/or, in any case, becomes empty, which causes a non-final
            ' row to be dropped further down.
            strAddOp = NormalizeJoinOperator(dgvCriteria("AOE", intLooper).Value)
            strOp = dgvCriteria("Op", intLooper).Value
            If strOp <> "" Then
                ' Operator labels are matched ignoring case and surrounding spaces. The two empty
                ' checks ignore the value, and the Like forms put % on the side where any text may
                ' follow or precede.
                Select Case UCase(Trim(strOp))
                    Case UCase("IS EMPTY")
                        strOperator = " Is Null "
                    Case UCase("IS NOT EMPTY")
                        strOperator = " Is Not Null "
                    Case UCase("Equals")
                        strOperator = " = '" & strValue & "'"
                    Case UCase("Does Not equal")
                        strOperator = " <> '" & strValue & "'"
                    Case UCase("Is greater than")
                        strOperator = " > '" & strValue & "'"
                    Case UCase("Is greater than or equal to")
                        strOperator = " >= '" & strValue & "'"
                    Case UCase("Is less than")
                        strOperator = " < '" & strValue & "'"
                    Case UCase("Is less than or equal to")
                        strOperator = " <= '" & strValue & "'"
                    Case UCase("Begins with")
                        ' For example, value Sm gives " Like 'Sm%'".
                        strOperator = " Like '" & strValue & "%'"
                    Case UCase("Does not begin with"), UCase("Does not begins with")
                        strOperator = " not Like '" & strValue & "%'"
                    Case UCase("Ends with")
                        strOperator = " Like '%" & strValue & "'"
                    Case UCase("Does not ends with")
                        strOperator = " not Like '%" & strValue & "'"
                    Case UCase("Contains")
                        strOperator = " Like '%" & strValue & "%'"
                    Case UCase("Does Not Contain"), UCase("Does not contains")
                        strOperator = " not Like '%" & strValue & "%'"
                End Select

            End If
            ' A row contributes only when both its field and its operator are filled in.
            If (Trim(strFields) <> "" And strOp <> "") Then
                ' Rows before index Rows.Count - 2 are joined to the next row: the text so far and
                ' this comparison go in parentheses, followed by the joiner. With Count 3, Name
                ' Equals Bob And, then Age Is greater than 30, the result is "(( [Name]  = 'Bob')
                ' And [Age]  > '30' )".
                If intLooper < dgvCriteria.Rows.Count - 2 Then
                    If (Trim(strFields) <> "" And strAddOp <> "") Then
                        strWhereClause = "(" & strWhereClause & " " & QuoteFieldName(strFields) & " " & strOperator & ") " & strAddOp
                    End If
                Else
                    If strFields <> "" Then
                        strWhereClause = strWhereClause & " " & QuoteFieldName(strFields) & " " & strOperator & " "
                        ' The first qualifying row at or past Count - 2 closes the condition
                        ' without a joiner, so no later rows are read.
                        Exit For
                    End If
                End If

            End If
        Next
        ' The whole condition is wrapped once more so MakeQuery can combine it safely with other
        ' terms.
        If Trim(strWhereClause) <> "" Then
            strWhereClause = "(" & strWhereClause & ")"
        Else
            strWhereClause = ""
        End If
        Return strWhereClause
    End Function
    Public Sub Clear()
        ' Removes every criteria row, leaving the grid's columns and bindings in place.
        Me.dgvCriteria.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Brackets the name and doubles any closing bracket inside it, so a]b becomes [a]]b].
    ''' </summary>
    Private Shared Function QuoteFieldName(ByVal name As String) As String
        Return "[" & Replace(name, "]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Maps the joiner to the exact words BuildCriteria emits, and returns empty for anything else.
    ''' </summary>
    Private Shared Function NormalizeJoinOperator(ByVal value As String) As String
        Select Case UCase(Trim(value))
            Case "AND"
                Return "And"
            Case "OR"
                Return "Or"
        End Select
        Return ""
    End Function

    
#End Region

#Region "Event Handlers"
    Private Sub dgvCriteria_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCriteria.CellContentClick
        Dim cell As DataGridViewCell = dgvCriteria("AOE", dgvCriteria.CurrentRow.Index)
    End Sub
    Private Sub dgvCriteria_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCriteria.CellEndEdit

    End Sub
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.BuildCriteria()
    End Sub
    <Obsolete()> _
    Public Function BuildOperatorList() As DataTable
        Dim dt As New DataTable
        dt.Rows(0).Item(1) = " IS Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = "  =  "
        dt.Rows(0).Item(2) = " <> "
        dt.Rows(0).Item(2) = " > "
        dt.Rows(0).Item(2) = " >= "
        dt.Rows(0).Item(2) = " < "
        dt.Rows(0).Item(2) = " <= "
        dt.Rows(0).Item(2) = " Like "
        dt.Rows(0).Item(2) = " not Like "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "
        dt.Rows(0).Item(2) = " IS not Null "

        Return dt
    End Function

    Private Sub dgvCriteria_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvCriteria.CellValidating
    End Sub

    ''' <summary>
    ''' Copies every grid row into a new table with the layout from fnFormdt, turning DBNull cells
    ''' into empty strings; only the value is trimmed.
    ''' </summary>
    Public Function fnGetCriAsDT() As DataTable
        Dim dt As DataTable
        dt = fnFormdt(dt)
        Dim strFields As String
        Dim strOp As String
        Dim strValue As String
        Dim strAOE As String
        For i As Integer = 0 To dgvCriteria.Rows.Count - 1
            strFields = IIf(IsDBNull(dgvCriteria("Fields", i).Value), "", dgvCriteria("Fields", i).Value)
            strOp = IIf(IsDBNull(dgvCriteria("Op", i).Value), "", dgvCriteria("Op", i).Value)
            strValue = If(IsDBNull(dgvCriteria("Value", i).Value), "", Trim(dgvCriteria("Value", i).Value))
            strAOE = IIf(IsDBNull(dgvCriteria("AOE", i).Value), "", dgvCriteria("AOE", i).Value)
            Dim dr As DataRow = dt.NewRow
            dr.Item("Fields") = strFields
            dr.Item("Op") = strOp
            dr.Item("Value") = strValue
            dr.Item("AOE") = strAOE
            dt.Rows.Add(dr)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' The incoming table is ignored, and a new one with the four string columns is always
    ''' returned, so callers must use the return value.
    ''' </summary>
    Public Function fnFormdt(ByVal dt As DataTable) As DataTable
        dt = New DataTable
        With dt
            .Columns.Add("Fields", GetType(String))
            .Columns.Add("Op", GetType(String))
            .Columns.Add("Value", GetType(String))
            .Columns.Add("AOE", GetType(String))
        End With
        Return dt
    End Function

    ''' <summary>
    ''' Serializes the criteria rows as field, operator, value and joiner, each followed by ©.
    ''' Columns are read by position, which matches the order in fnFormdt.
    ''' </summary>
    Public Function fngetSelectedCriForRepSet() As String
        Dim Str As String = ""
        Dim dt As DataTable = fnGetCriAsDT()
        If Not dt Is Nothing Then
            Dim _tmpDT As New DataTable
            Dim FName, OpName, VValue, AOEName As String
            FName = "" : OpName = "" : VValue = "" : AOEName = ""
            For i As Integer = 0 To dt.Rows.Count - 1
                With dt.Rows(i)
                    FName = IIf(IsDBNull(.Item(0)), "", .Item(0))
                    OpName = IIf(IsDBNull(.Item(1)), "", .Item(1))
                    VValue = IIf(IsDBNull(.Item(2)), "", .Item(2))
                    AOEName = IIf(IsDBNull(.Item(3)), "", .Item(3))
                    ' For example, a row Name, Equals, Bob, And adds "Name©Equals©Bob©And©".
                    Str = Str & FName & "©" & OpName & "©" & VValue & "©" & AOEName & "©"
                End With
            Next
            Return Str
        End If
    End Function

    ''' <summary>
    ''' Parses the string from fngetSelectedCriForRepSet back into rows. It returns Nothing for an
    ''' empty string, and also on any error after showing a message.
    ''' </summary>
    Public Function prcSetCDForRepset(ByVal strString As String) As DataTable
        Try
            If strString = "" Then : Exit Function : End If
            Dim arrStr As Array
            arrStr = Split(strString, "©")
            Dim x, y As Integer
            Dim newrow As DataRow
            ' When the grid is bound, the parsed rows are appended to that bound table rather than
            ' to a new one.
            Dim dt As Data.DataTable = dgvCriteria.DataSource
            If dt Is Nothing Then
                dt = fnFormdt(dt)
            End If
            ' The trailing © makes Split produce a final empty element, so y is the index of that
            ' empty slot and never a real field.
            y = UBound(arrStr, 1)
            For x = 0 To UBound(arrStr, 1)
                newrow = dt.NewRow
                With newrow
                    .Item("Fields") = arrStr(x)
                    x = x + 1
                    ' Each step stops once the cursor reaches y, saving the partly filled row
                    ' before it leaves.
                    If x >= y Then
                        dt.Rows.Add(newrow)
                        Exit For
                    End If
                    newrow("Op") = arrStr(x)
                    x = x + 1
                    If x >= y Then
                        dt.Rows.Add(newrow)
                        Exit For
                    End If
                    newrow("Value") = arrStr(x)
                    x = x + 1
                    If x >= y Then
                        dt.Rows.Add(newrow)
                        Exit For
                    End If
                    newrow("AOE") = arrStr(x)
                    ' For "Name©Equals©Bob©And©", y is 4 and x is 3 here, so x + 1 reaches y and
                    ' this last row is added before the loop ends.
                    If x + 1 >= y Then
                        dt.Rows.Add(newrow)
                        Exit For
                    End If
                End With
                ' Reached only when more groups follow; the loop's Next then moves x to the first
                ' field of the next group.
                dt.Rows.Add(newrow)
            Next
            Return dt
        Catch ex As Exception
            ' Errors are reported in a dialog rather than raised to the caller.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Inserts one grid row per table row at the same index, ahead of any rows already there, and
    ''' fills its four cells by column name.
    ''' </summary>
    Public Sub prcSetCriBuilder(ByVal dt As DataTable)
        If Not dt Is Nothing Then
            For i As Integer = 0 To dt.Rows.Count - 1
                Me.dgvCriteria.Rows.Insert(i, 1)
                Me.dgvCriteria("Fields", i).Value = dt.Rows(i)("Fields")
                Me.dgvCriteria("Op", i).Value = dt.Rows(i)("Op")
                Me.dgvCriteria("Value", i).Value = dt.Rows(i)("Value")
                Me.dgvCriteria("AOE", i).Value = dt.Rows(i)("AOE")
            Next

        End If
    End Sub

    ''' <summary>
    ''' Cancelling stops the grid's default error dialog, for example when a loaded value is not in
    ''' a combo column's list.
    ''' </summary>
    Private Sub dgvCriteria_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvCriteria.DataError
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Clears the grid and refills it straight from a ©-delimited string, four parts per row.
    ''' Loading stops at the first empty or missing field part.
    ''' </summary>
    Public Sub prcAutoSetCB(ByVal strString As String)

        Try
            If strString = "" Then : Exit Sub : End If
            Dim arrStr As Array
            arrStr = Split(strString, "©")
            Dim x, y, z As Integer
            Dim newrow As DataRow
            Dim dt As Data.DataTable = dgvCriteria.DataSource
            If dt Is Nothing Then
                dt = fnFormdt(dt)
            End If
            y = UBound(arrStr, 1)
            ' Rows are cleared before parsing, so an early exit leaves only the rows loaded so
            ' far.
            Me.dgvCriteria.Rows.Clear()
            For x = 0 To UBound(arrStr, 1)
                ' The trailing empty element after the last © ends loading here, which is the
                ' normal way out of the loop.
                If arrStr(x) Is Nothing Then
                    Exit Sub
                End If
                If Trim(arrStr(x)) = "" Then
                    Exit Sub
                End If
                Me.dgvCriteria.Rows.Add()
                ' z counts completed rows, so it indexes the grid row just added.
                With Me.dgvCriteria.Rows(z)
                    If x >= y Then
                        Exit Sub
                    End If
                    .Cells("Fields").Value = arrStr(x)

                    x = x + 1
                    If x >= y Then
                        Exit Sub
                    End If
                    .Cells("OP").Value = arrStr(x)
                    x = x + 1
                    If x >= y Then
                        Exit Sub
                    End If
                    .Cells("Value").Value = arrStr(x)
                    x = x + 1
                    If x >= y Then
                        Exit Sub
                    End If
                    .Cells("AOE").Value = arrStr(x)
                    If x >= y Then
                        Exit Sub
                    End If
                    ' For "Name©Equals©Bob©And©", one row is filled and z becomes 1; the next pass
                    ' sees the empty element at index 4 and exits.
                    z = z + 1
                End With
                
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub
#End Region


End Class
