' Builds the text of an "Order by" clause in OrderRTF from columns picked in CompletionCombo1 and
' a direction chosen with the OptAsc and OptDesc buttons. Each Add appends one fragment made of
' the column, the direction and a " , " separator. OK removes the last separator and turns adding
' off. strDBObject only stores a string, and nothing shown here reads it.
Imports System.Windows.Forms
Public Class Order_Builder
    Dim DBObject As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub ClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click

    End Sub

    Private Sub Order_Builder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Public Property strDBObject() As String
        Get
            Return DBObject
        End Get
        Set(ByVal Value As String)
            DBObject = Value
        End Set
    End Property
    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click

        ' Blank or whitespace-only text is replaced by the prefix, so the first add starts the
        ' clause.
        If Trim(OrderRTF.Text) = "" Then
            OrderRTF.Text = "Order by "
        End If
        Dim strTemp As String
        Dim drRow As DataRowView

        ' With no selection nothing is appended, although the "Order by " prefix may already have
        ' been written above.
        If CompletionCombo1.SelectedItem Is Nothing Then Exit Sub
        Dim ds As DataTable = CompletionCombo1.DataSource
        drRow = CType(CompletionCombo1.SelectedItem, DataRowView)

        ' Column 1 of the selected row supplies the text, and the Tag of the checked option
        ' supplies the direction; for example a row value of Name with OptAsc checked appends
        ' "Name", OptAsc's Tag and " , ".
        strTemp = drRow(1).ToString & " " & IIf(OptAsc.Checked, OptAsc.Tag, OptDesc.Tag) & " , "
        OrderRTF.Text = OrderRTF.Text & strTemp

    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' After OK only Clear stays enabled, and ClearButton_Click is empty, so no code here turns
        ' Add or OK back on.
        AddButton.Enabled = False
        OkButton.Enabled = False
        ClearButton.Enabled = True
        ' Drops the trailing " , " separator left by the last added clause; other text is left as is.
        If OrderRTF.Text.EndsWith(" , ") Then OrderRTF.Text = Mid(OrderRTF.Text, 1, Len(OrderRTF.Text) - 3)

    End Sub
End Class
