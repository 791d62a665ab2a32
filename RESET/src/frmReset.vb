' A Windows Forms dialog that asks for a password from application settings, then lets the
' operator pick a database and a logged-in user and run a stored procedure with that user's id. On
' load only the password panel shows. A matching password swaps in the user panel and fills the
' database combo from a DATA_MASTER table. Choosing a database rebuilds the shared conn field with
' that catalog and fills the user combo from usp_fillloggedinusers. Reset passes the selected
' user's value to usp_Updateloggedinusers and reloads the list.
Option Strict Off
Option Explicit On
Imports System.Data
Imports Microsoft.VisualBasic
Imports libDAAB
Imports System.Data.SqlClient
Public Class frmReset
    Inherits System.Windows.Forms.Form
    Dim ConfigApp As New System.Configuration.AppSettingsReader()
    Dim strsql As String

    Dim conn As SqlConnection

    Public ConnectionString, databasename As String
    Public cnSQL As New System.Data.SqlClient.SqlConnection
    ''' <summary>
    ''' Read from the "Reset_Pwd" setting at load, then compared against tbpwd by both btnOK_Click
    ''' and tbpwd_KeyUp.
    ''' </summary>
    Private strPassword As String
    Private strMsgTitle As String
    ''' <summary>
    ''' Set by prcreset from the user combo's selected value and exposed through User_ID.
    ''' </summary>
    Private intCurUserid As Integer
    Private intDocID As Integer

    Public Sub prcgetGlobalVariables()
        strPassword = CStr(ConfigApp.GetValue("Reset_Pwd", GetType(System.String)))
    End Sub


    Public Sub fnsetconnection()

        ' Every call replaces conn with a new, unopened connection, so its catalog reflects
        ' cmbDataBase's text at the moment of the call.
        conn = New SqlConnection
        If conn.State = ConnectionState.Open Then
            conn.Close()
        End If
        Dim strServer As String = ConfigApp.GetValue("Server", GetType(System.String))
        Dim strPwd As String = ConfigApp.GetValue("Password", GetType(System.String))

        Dim strDataBase As String
        ' An empty combo falls back to Master, which is the case when prcLoadDataBase runs before
        ' any database is listed.
        If cmbDataBase.Text = "" Then
            strDataBase = "Master"
        Else
            strDataBase = cmbDataBase.Text
        End If

        Dim struser As String
        struser = ConfigApp.GetValue("User", GetType(System.String))

        ' The connection is only configured here; fnFillLoggdInUser opens it explicitly.
        conn.ConnectionString = "Data Source = " & strServer & "; Initial Catalog = " & strDataBase & "; User id = " & struser & "; password = " & strPwd

        lblServer.Text = ConfigApp.GetValue("Server", GetType(System.String))
        If Err.Number <> 0 Then
            MsgBox("problem in connection" & Err.Description & Err.Number, MsgBoxStyle.Information, "BuildPack")
        End If

    End Sub
    Private Sub Form1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

    End Sub
    Public Sub prcLoadDataBase()
        fnsetconnection()
        If conn Is Nothing Then
            Exit Sub
        End If

        Dim strqry As String
        Dim dsData As DataSet
        Dim strdatabase As String = ConfigApp.GetValue("dATABASE", GetType(System.String))
        ' The table is qualified with the database named in the "dATABASE" setting, so the query
        ' works while conn still points at Master.
        strqry = "SELECT DM_Name AS NAME FROM " & strdatabase & ".DBO.DATA_MASTER "

        dsData = SqlHelper.ExecuteDataset(conn, CommandType.Text, strqry)
        ' Name serves as both display and value, so cmbDataBase.Text is the same database name
        ' that fnsetconnection puts into Initial Catalog.
        If Not (dsData Is Nothing) Then
            Dim dtTable As DataTable = dsData.Tables(0)
            With cmbDataBase
                .DisplayMember = "Name"
                .ValueMember = "Name"
                .DataSource = dtTable
            End With
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.CenterToScreen()
        PnlPwd.Visible = True
        PnlUid.Visible = False
        prcgetGlobalVariables()
    End Sub

    Public Sub prcFillUser()
    End Sub

    Public Sub fngetDataBaseList()

    End Sub

    Public Property User_ID() As Integer
        Get
            Return intCurUserid
        End Get
        Set(ByVal Value As Integer)
            intCurUserid = Value
        End Set
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Public Sub prcfillcombo()
        Dim dtLoggedInUser As DataTable
        dtLoggedInUser = New DataTable
        dtLoggedInUser = fnFillLoggdInUser()
        ' The old binding is cleared first, so a failed or empty load leaves the combo blank
        ' instead of showing another database's users.
        cmbuid.DataSource = Nothing
        If dtLoggedInUser Is Nothing Then
            Exit Sub
        End If
        cmbuid.DataSource = dtLoggedInUser
        ' The result needs at least two columns: column 0 is shown and column 1 becomes
        ' SelectedValue, which prcreset later treats as the user id.
        cmbuid.DisplayMember = dtLoggedInUser.Columns(0).ColumnName.ToString()
        cmbuid.ValueMember = dtLoggedInUser.Columns(1).ColumnName.ToString()
        ' No user is preselected, so btnReset_Click's check forces an explicit choice.
        cmbuid.SelectedIndex = -1
    End Sub


    ''' <summary>
    ''' Returns Nothing when no database is chosen, because that branch has no Return. It also
    ''' returns Nothing when the procedure call throws.
    ''' </summary>
    Public Function fnFillLoggdInUser() As DataTable
        If cmbDataBase.Text = "" Then
            cmbuid.DataSource = Nothing
        Else
            Dim dsLoggedInUser As DataSet
            Dim dtlogedInuser As DataTable
            Dim strQuery As String

            dtlogedInuser = New DataTable
            dsLoggedInUser = New DataSet
            strQuery = ""
            ' Every path ends with a freshly rebuilt connection that is then opened, so the query
            ' runs against the currently selected catalog.
            If conn Is Nothing Then
                Call fnsetconnection()
                conn.Open()
            Else
                If conn.State = ConnectionState.Open Then
                    conn.Close()
                    Call fnsetconnection()
                    conn.Open()
                ElseIf conn.State = ConnectionState.Closed Then
                    Call fnsetconnection()
                    conn.Open()
                End If
            End If
            If conn.State = ConnectionState.Closed Then
                Call fnsetconnection()
                conn.Open()
            End If
            strQuery = "Execute usp_fillloggedinusers "
            Try
                dsLoggedInUser = SqlHelper.ExecuteDataset(conn, CommandType.Text, strQuery)
                dtlogedInuser = dsLoggedInUser.Tables(0)
            Catch ex As Exception
                dtlogedInuser = Nothing
                MsgBox("problem in loading users " & ex.Message, MsgBoxStyle.Information, "BuildPack")
            End Try

            ' The connection is closed after success or failure, which later lets fnreset rebuild
            ' it.
            conn.Close()

            Return dtlogedInuser
        End If
    End Function

    Public Sub fnreset(ByVal intUserId As Integer)

        Dim strQuery As String
        ' The id is appended as text, so an id of 42 gives "Execute usp_Updateloggedinusers 42".
        strQuery = "Execute usp_Updateloggedinusers " & intUserId
        If conn.State = ConnectionState.Closed Then
            Call fnsetconnection()
        End If
        SqlHelper.ExecuteNonQuery(conn, CommandType.Text, strQuery)
    End Sub

    Public Sub prcreset()
        Dim dtLoggedInUser As DataTable
        dtLoggedInUser = New DataTable
        ' Under Option Strict Off, SelectedValue (column 1 of the user table) is converted to
        ' Integer implicitly.
        intCurUserid = cmbuid.SelectedValue
        fnreset(intCurUserid)
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Both conditions are tested, because typed text can leave a non-empty combo with no
        ' selected row.
        If cmbuid.SelectedIndex = -1 Or cmbuid.Text = "" Then
            MsgBox("Please Select a User Name")
            Exit Sub
        End If
        If cmbDataBase.Text = "" Then
            MsgBox("Please Select a DataBase Name")
            Exit Sub
        End If
        If cmbuid.SelectedIndex > -1 Then
            Call prcreset()
        End If
        ' The message reads cmbuid.Text before prcfillcombo rebinds, so it still names the user
        ' who was just reset.
        MsgBox("User " & cmbuid.Text & " has been reset successfully")
        prcfillcombo()
        cmbuid.SelectedIndex = -1
    End Sub

    Private Sub tbpwd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbpwd.KeyDown


    End Sub

    Private Sub tbpwd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbpwd.KeyPress

        ' Pressing Escape in the password box closes the dialog.
        If Asc(e.KeyChar) = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If tbpwd.Text = "" Then
            MsgBox("Please Enter Password")
            Exit Sub
        End If
        ' This is an exact, case-sensitive string comparison against the configured value.
        If tbpwd.Text = strPassword Then
            PnlPwd.Hide()
            PnlUid.Show()
            PnlPwd.Visible = False
            PnlUid.Visible = True
            btnOK.Visible = False
            btnReset.Visible = True
            btnCancel.Visible = True
            Call prcLoadDataBase()

        Else
            MsgBox("Wrong Password")
        End If
    End Sub

    Private Sub tbpwd_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbpwd.KeyUp

        ' Asc takes the first digit of the key code's decimal text, and 49 is "1". Enter (13)
        ' therefore passes, as does any code from 100 to 199. This path swaps panels but leaves
        ' the button visibility that btnOK_Click sets unchanged.
        If tbpwd.Text = strPassword And Asc(CStr(e.KeyValue)) = 49 Then
            PnlPwd.Visible = False
            PnlUid.Visible = True
            Call prcLoadDataBase()
        End If

    End Sub

    Private Sub tbpwd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbpwd.TextChanged

    End Sub

    Private Sub cmbDataBase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDataBase.SelectedIndexChanged
        If cmbDataBase.Text <> "" Then
            prcfillcombo()
        End If
    End Sub

    Private Sub cmbDataBase_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDataBase.TextChanged
        ' Clearing the text drops the selection, and cmbDataBase_SelectedIndexChanged then skips
        ' loading users because the text is empty.
        If cmbDataBase.Text = "" Then
            cmbDataBase.SelectedIndex = -1
        End If
    End Sub
End Class
