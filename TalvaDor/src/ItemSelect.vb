''' <summary>
''' Item pick by name or short name: cmbType chooses which column of DataSource cmbItem lists.
''' </summary>
Public Class ItemSelect
    ''' <summary>
    ''' strImName and strImShortName hold column names of the DataSource table, not values. prcBind
    ''' uses one of them as cmbItem's DisplayMember.
    ''' </summary>
    Dim strImName As String
    Dim strImShortName As String
    Dim dtDataSource As DataTable

    Public Property ImName() As String
        Get
            Return strImName
        End Get
        Set(ByVal value As String)
            strImName = value
            ' Each setter rebinds. Setting the column names before DataSource is harmless, because
            ' prcBind does nothing until a table is set.
            prcBind()
        End Set
    End Property

    Public Property ImShortName() As String
        Get
            Return strImShortName
        End Get
        Set(ByVal value As String)
            strImShortName = value
            prcBind()
        End Set
    End Property

    Public Property DataSource() As DataTable
        Get
            Return dtDataSource
        End Get
        Set(ByVal value As DataTable)
            dtDataSource = value
            prcBind()
        End Set
    End Property

    ''' <summary>
    ''' 0 picks by name, 1 by short name.
    ''' </summary>
    Public Property cmbTypeIndex() As Integer
        Get
            Return cmbType.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            cmbType.SelectedIndex = value
        End Set
    End Property

    Private Sub prcBind()
        If dtDataSource Is Nothing Then Exit Sub
        cmbItem.DataSource = Nothing
        ' Index 1 shows the short-name column. Any other index shows the name column, including -1
        ' when nothing is chosen.
        cmbItem.DisplayMember = IIf(cmbType.SelectedIndex = 1, strImShortName, strImName)
        ' Setting DataSource to Nothing and then back to the table makes cmbItem rebind with the
        ' new DisplayMember.
        cmbItem.DataSource = dtDataSource
    End Sub

    Private Sub cmbType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbType.SelectedIndexChanged
        ' Switching between name and short name redraws cmbItem's list at once.
        prcBind()
    End Sub
End Class
