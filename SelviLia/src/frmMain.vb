''' <summary>
''' A help-viewer window that shows local pages in a web browser control and keeps a title-keyed
''' history table driving Back, Forward, Home and a drop-down list of visited pages. Every
''' navigation sets the current path and title, then calls showPage. showPage loads the URL and
''' records or reselects the history row. It then rebuilds the drop-down and sets which buttons are
''' enabled. The history table and the selected row index are shared by all navigation handlers, and
''' the table must exist before the menu is built.
''' </summary>
Public Class frmMain

#Region "Variables"
    ''' <summary>
    ''' History of visited pages. There is one row per distinct title, in first-visit order, and the
    ''' Selected column marks the row on display.
    ''' </summary>
    Dim dtPages As DataTable
    Dim strCurrentPage As String
    Dim strdefaultPage As String
    Dim strFeaturepage As String
    Dim strHowToPage As String
    Dim strHowToStartPage As String
    Dim strTitle As String
    ''' <summary>
    ''' Row position of the selected history entry. It is held as a String, so the ±1 arithmetic in
    ''' the Back and Forward handlers relies on VB implicit numeric conversion.
    ''' </summary>
    Dim intSelectedPageIndex As String
#End Region
#Region "Constructors"
    Public Sub New()
        InitializeComponent()
        ' The default page is default.html in the application's startup folder.
        strdefaultPage = Application.StartupPath & "\default.html"
        ' The table must be created before addpagesToMenu, because that method reads its row
        ' count.
        initPages()
        addpagesToMenu()
    End Sub
    Public Sub New(ByVal DefaultPage As String)
        InitializeComponent()
        strdefaultPage = DefaultPage
        initPages()
        addpagesToMenu()
    End Sub
#End Region
#Region "Properties"
    Public Property Title() As String
        Get
            Title = strTitle

        End Get
        Set(ByVal Value As String)
            strTitle = Value

        End Set
    End Property
    Public Property CurrentPage() As String
        Get
            CurrentPage = strCurrentPage

        End Get
        Set(ByVal Value As String)
            strCurrentPage = Value

        End Set
    End Property

    Public Property DefaultPage() As String
        Get
            DefaultPage = strdefaultPage

        End Get
        Set(ByVal Value As String)
            strdefaultPage = Value

        End Set
    End Property
    Public Property caption() As String
        Get
            caption = Text


        End Get
        Set(ByVal Value As String)
            Text = Value

        End Set
    End Property
    Public Property FeaturePage() As String
        Get
            FeaturePage = strFeaturepage


        End Get
        Set(ByVal Value As String)
            strFeaturepage = Value

        End Set
    End Property
    Public Property HowToUsePage() As String
        Get
            HowToUsePage = strHowToPage


        End Get
        Set(ByVal Value As String)
            strHowToPage = Value

        End Set
    End Property
    Public Property HowToStartPage() As String
        Get
            HowToStartPage = strHowToStartPage


        End Get
        Set(ByVal Value As String)
            strHowToStartPage = Value

        End Set
    End Property
#End Region
#Region "Methods"
    Public Sub showPage(ByVal currentPage As String, ByVal Title As String)
        strCurrentPage = currentPage
        ' An empty path falls back to the default page before the URL is built.
        If strCurrentPage.Length = 0 Then strCurrentPage = strdefaultPage
        ' The URL is set before the history is touched, so a path that getUrl rejects throws here
        ' and leaves the table and menu unchanged.
        wbmain.Url = getUrl(strCurrentPage)
        strTitle = Title
        addPagesData()
        addpagesToMenu()
        updateDisplay()
        ' Refresh stays disabled only when both the requested path and the default page are empty.
        tsmRefresh.Enabled = strCurrentPage.Length > 0

    End Sub
    Public Sub showPage()
        If strCurrentPage.Length = 0 Then strCurrentPage = strdefaultPage
        wbmain.Url = getUrl(strCurrentPage)
        addPagesData()
        addpagesToMenu()
        updateDisplay()
        tsmRefresh.Enabled = strCurrentPage.Length > 0
    End Sub
    Public Sub initPages()
        dtPages = New DataTable

        dtPages.Columns.Add("Path", GetType(String))

        dtPages.Columns.Add("Title", GetType(String))

        dtPages.Columns.Add("Selected", GetType(Boolean))

        dtPages.Columns.Add("count", GetType(Integer))

    End Sub
    Public Sub addpagesToMenu()
        tsmForword.DropDownItems.Clear()
        ' The list is filled only once there are at least two entries, so a single visited page
        ' leaves the drop-down empty.
        If dtPages.Rows.Count > 1 Then
            With dtPages
                For i = 0 To .Rows.Count - 1
                    Dim itmNew As New ToolStripMenuItem
                    itmNew.Text = Convert.ToString(.Rows(i)("Title"))
                    itmNew.Tag = Convert.ToString(.Rows(i)("Path"))
                    If Convert.ToBoolean(.Rows(i)("Selected")) Then
                        ' The entry on display is shown indeterminate and gets no click handler,
                        ' so choosing it does nothing.
                        itmNew.CheckState = CheckState.Indeterminate
                    Else

                        AddHandler itmNew.Click, AddressOf Item_Click

                    End If
                    tsmForword.DropDownItems.Add(itmNew)
                Next

            End With
        End If


    End Sub
    Public Sub addPagesData()
        With dtPages
            ' Matching is by title alone, with single quotes doubled for the RowFilter syntax. Two
            ' different paths that share a title therefore count as the same history entry.
            .DefaultView.RowFilter = "Title ='" & Replace(strTitle, "'", "''") & "'"

            ' If the title is new, every row is deselected and a selected row is appended at the
            ' end.
            If .DefaultView.ToTable.Rows.Count = 0 Then


                Dim i As Integer
                For i = 0 To .Rows.Count - 1
                    .Rows(i)("selected") = False
                Next
                Dim drNew As DataRow
                drNew = dtPages.NewRow()
                drNew("Title") = strTitle

                drNew("Path") = strCurrentPage

                drNew("Selected") = True

                dtPages.Rows.Add(drNew)
                intSelectedPageIndex = dtPages.Rows.Count - 1
            Else
                ' If the title is known, its row is reselected in place and nothing is appended.
                ' For example, visiting default, Feature and then default again gives two rows
                ' with row 0 selected and index 0.
                For i = 0 To .Rows.Count - 1
                    If .Rows(i)("Title") = strTitle Then
                        .Rows(i)("Selected") = True
                        intSelectedPageIndex = i
                    Else
                        .Rows(i)("Selected") = False

                    End If

                Next
            End If

        End With
    End Sub
    Public Sub updateDisplay()
        tsmBack.Enabled = False

        tsmForword.Enabled = False

        ' Forward is enabled whenever there are two or more entries. Back is enabled only when the
        ' first row is not the one on display. In the default, Feature, default example, Forward
        ' is on and Back is off.
        If dtPages.Rows.Count > 1 Then

            tsmForword.Enabled = True
            If dtPages.Rows(0)("selected") <> True Then
                tsmBack.Enabled = True
            End If


        End If
    End Sub
    Public Function getUrl(ByVal path As String) As Uri
        Try
            getUrl = New Uri(path)
        Catch e As Exception

            ' Any failure to parse the path is rethrown as a general exception, and showPage does
            ' not catch it.
            Throw New System.Exception("invalid path!")
        End Try

    End Function

#End Region
#Region "Events"
    Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim itmclick As ToolStripMenuItem

        itmclick = sender
        ' The menu item's Tag holds the page path and its Text holds the title, as set in
        ' addpagesToMenu.
        strCurrentPage = itmclick.Tag
        strTitle = itmclick.Text
        showPage()
    End Sub
    Private Sub tsmBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmBack.Click
        With dtPages

            ' This steps to the row before the selected one. Back is enabled only when row 0 is
            ' not selected, so the button is never active while the first row is on display.
            If Not .Rows(intSelectedPageIndex - 1)("selected") Then
                strCurrentPage = .Rows(intSelectedPageIndex - 1)("path")
                strTitle = .Rows(intSelectedPageIndex - 1)("Title")
                showPage()
            End If
        End With
    End Sub
    Private Sub tsmForword_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmForword.ButtonClick
        With dtPages
            ' Nothing happens when the selected entry is already the last row.
            If intSelectedPageIndex <> .Rows.Count - 1 Then
                If Not .Rows(intSelectedPageIndex + 1)("selected") Then
                    strCurrentPage = .Rows(intSelectedPageIndex + 1)("path")
                    strTitle = .Rows(intSelectedPageIndex + 1)("Title")
                    showPage()
                End If
            End If
        End With

    End Sub
    Private Sub tsmHome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmHome.Click
        strCurrentPage = strdefaultPage
        ' A fixed title is used, so repeated Home visits reselect one history row instead of
        ' adding new ones.
        strTitle = "default"
        showPage()
    End Sub
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, _
    ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Try
            ' Backspace repeats the Back button's step, but only while that button is enabled.
            If keyData = Keys.Back Then

                'goback.

                If tsmBack.Enabled Then
                    With dtPages
                        If Not .Rows(intSelectedPageIndex - 1)("selected") Then
                            strCurrentPage = .Rows(intSelectedPageIndex - 1)("path")
                            strTitle = .Rows(intSelectedPageIndex - 1)("Title")
                            showPage()
                        End If
                    End With


                End If
                ' Every branch ends with False, either explicitly or by the function's default
                ' value. The key is never reported as handled.
                Return False
            ElseIf keyData = Keys.Escape Then

                'close the form

                Close()
            ElseIf keyData = Keys.F1 Then

                'open page in word.
                If strCurrentPage <> "" Then
                    ' The path is wrapped in double quotes so that paths containing spaces reach
                    ' Word as a single argument.
                    Process.Start("winword.exe", """" & strCurrentPage & """")
                End If
            End If

        Catch
            Return False
        End Try

    End Function
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub
    Private Sub tsmRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmRefresh.Click
        wbmain.Refresh()
    End Sub
    Private Sub tsmHowTo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmHowTo.Click
        strCurrentPage = strHowToPage
        ' The fixed titles for the three help pages mean each one takes at most one history row.
        strTitle = "How To Use?"
        showPage()
    End Sub
    Private Sub tsmFeature_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmFeature.Click
        strCurrentPage = strFeaturepage
        strTitle = "Feature"
        showPage()
    End Sub
    Private Sub tsmHowToStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmHowToStart.Click
        strCurrentPage = strHowToStartPage
        strTitle = "How To Start"
        showPage()
    End Sub
    Public Sub ScaleForm(ByVal WindowsForm As Form)
        Dim ScaleFactor As Single

        Using graphicObj As Graphics = WindowsForm.CreateGraphics()

            Dim Scale As Single = 1.0F

            If graphicObj.DpiX > 96 Then

                ' The factor is the ratio to the 96 DPI baseline. For example, 144 DPI gives
                ' 144/96 = 1.5.
                ScaleFactor = graphicObj.DpiX / 96.0F
            End If

            ' Scaling is applied only when the form's design-time auto-scale dimensions equal its
            ' current ones.
            If WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions Then
                WindowsForm.Scale(ScaleFactor)
            End If

        End Using
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Using graphicObj As Graphics = Me.CreateGraphics()

            ' The form is rescaled only on displays above 96 DPI. This matches the condition under
            ' which ScaleForm computes a factor.
            If graphicObj.DpiX > 96 Then

                ScaleForm(Me)
            End If

        End Using
    End Sub
#End Region
End Class
