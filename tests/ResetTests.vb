Imports MySqlConnector
Imports Xunit

''' <summary>J02: frmReset through libDAAB.SqlHelper, the SQL Server stand-in and MariaDB.</summary>
Public Class ResetTests

    ''' <summary>Runs the action while a timer closes each modal box it opens; returns how many.</summary>
    Private Shared Function fnCloseModals(ByVal prcAction As Action) As Integer
        ' Holds each modal form already answered, so a box that is still closing is not counted
        ' twice. The count returned is the number of distinct boxes.
        Dim lstClosed As New List(Of Form)
        ' The timer ticks while the box's own message loop runs inside prcAction, and it is
        ' disposed once prcAction returns.
        Using tmrClose As New Timer With {.Interval = 100}
            AddHandler tmrClose.Tick, Sub()
                                          For Each frmOpen As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                              If frmOpen.Modal AndAlso Not lstClosed.Contains(frmOpen) Then
                                                  lstClosed.Add(frmOpen)
                                                  frmOpen.DialogResult = DialogResult.OK
                                              End If
                                          Next
                                      End Sub
            tmrClose.Start()
            prcAction()
        End Using
        Return lstClosed.Count
    End Function

    Private Shared Function fnControl(Of T As Control)(ByVal frmForm As Form, ByVal strName As String) As T
        ' Searches child controls at any depth and takes the first match.
        Return CType(frmForm.Controls.Find(strName, True)(0), T)
    End Function

    <Fact>
    Public Sub WrongPasswordIsRefused_TheRightOneWithOkListsTheDatabases()
        Using frmTest As New RESET.frmReset
            frmTest.Show()
            ' A wrong password brings exactly one message box and leaves the password panel shown
            ' and the user panel hidden.
            fnControl(Of TextBox)(frmTest, "tbpwd").Text = "wrong"
            Assert.Equal(1, fnCloseModals(Sub() fnControl(Of Button)(frmTest, "btnOK").PerformClick()))
            Assert.True(fnControl(Of Panel)(frmTest, "PnlPwd").Visible)
            Assert.False(fnControl(Of Panel)(frmTest, "PnlUid").Visible)
            ' With the right password, OK lists the databases, and PPCompany01 is the one shown.
            fnControl(Of TextBox)(frmTest, "tbpwd").Text = "reset"
            fnControl(Of Button)(frmTest, "btnOK").PerformClick()
            Assert.Equal("PPCompany01", fnControl(Of ComboBox)(frmTest, "cmbDataBase").Text)
        End Using
    End Sub

    <Fact>
    Public Sub PasswordAndEnterListDatabasesUsersAndResetClearsTheUser()
        Using conMySql As New MySqlConnection("Server=127.0.0.1;Database=PPCompany01;User ID=pp;Password=pp")
            conMySql.Open()
            ' Marks users 1 and 2 as logged in so the reset has users to list and clear.
            Call New MySqlCommand("UPDATE LoggedInUsers SET LIU_LoggedIn = 1 WHERE LIU_UserId IN (1, 2)", conMySql).ExecuteNonQuery()
            Using frmTest As New RESET.frmReset
                frmTest.Show()
                Dim txtPwd As TextBox = fnControl(Of TextBox)(frmTest, "tbpwd")
                txtPwd.Text = "reset"
                ' OnKeyUp is protected, so it is invoked by reflection to press Enter in the
                ' password box.
                GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txtPwd, {New KeyEventArgs(Keys.Enter)})

                Dim cmbDataBase As ComboBox = fnControl(Of ComboBox)(frmTest, "cmbDataBase")
                Assert.True(fnControl(Of Panel)(frmTest, "PnlUid").Visible)
                Assert.Equal("PPCompany01", cmbDataBase.Text)
                Dim cmbUser As ComboBox = fnControl(Of ComboBox)(frmTest, "cmbuid")
                ' The user combo holds DataRowView items whose first column is the user name.
                Assert.Equal({"accounts", "admin"}, cmbUser.Items.Cast(Of DataRowView)().Select(Function(drv) CStr(drv(0))).ToArray())

                cmbUser.SelectedIndex = 0
                ' Resetting the selected user shows one message and drops that user from the list.
                Assert.Equal(1, fnCloseModals(Sub() fnControl(Of Button)(frmTest, "btnReset").PerformClick()))
                Assert.Equal(1, cmbUser.Items.Count)
            End Using
            ' A parameterised query reads user 2's flag straight from the database, and the flag
            ' must now be false.
            Dim cmdCheck As New MySqlCommand("SELECT LIU_LoggedIn FROM LoggedInUsers WHERE LIU_UserId = @p0", conMySql)
            cmdCheck.Parameters.AddWithValue("@p0", 2)
            Assert.False(CBool(cmdCheck.ExecuteScalar()))
        End Using
    End Sub

End Class
