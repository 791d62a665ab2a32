' Lets the user narrow a set of address records with filters and then lists the matching email
' addresses or mobile numbers in a text box. The filters are account group and account, city,
' state, area, salesman, a criteria builder, optional age and rating ranges, and optional
' service/excise choices. fnGenrateCriteria joins the filters into one condition string and hands
' it to the BL object, which returns the rows. prcSetControlsOnLoad is the reset path shared by
' Load, Cancel and Refresh. The blnChange flag stops lstGroup check events from rebuilding the
' caption while code checks items itself. When From selects the send-mail or send-SMS mode, OK
' returns the text through Result and finalResult.
Imports CrystalDecisions.Shared
Imports System.Text
Public Class frmAddressLabelBook
    Inherits SMS.baseAddressFrom
#Region " Properties "
    ''' <summary>
    ''' The Email and Mobile values equal the literals 1 and 2 that prcFillEmail and prcFillMobile
    ''' assign to BL.OnlyEmail.
    ''' </summary>
    Enum OutputType
        Email = 1
        Mobile = 2
        all = 3
    End Enum
    Private strMenuTag As String
    ''' <summary>
    ''' Load passes this tag to prcAssignActivityRights, so it must be set before the form is shown.
    ''' </summary>
    Public Property MenuTag() As String
        Get
            Return strMenuTag
        End Get
        Set(ByVal Value As String)
            strMenuTag = Value
        End Set
    End Property
    Private strFrom As String
    ''' <summary>
    ''' The setter also copies the value into the inherited parentFormType. prcSetControlsOnLoad
    ''' compares strFrom with modtd.pbstrSendMail and modtd.pbstrSendSMS to pick the dialog mode, so
    ''' it must be set before Load.
    ''' </summary>
    Public Property From() As String
        Get
            Return strFrom
        End Get
        Set(ByVal Value As String)
            strFrom = Value
            parentFormType = Value
        End Set
    End Property
    Private strReturn As String
    ''' <summary>
    ''' btnOK_Click fills this with the text box contents just before it closes the form with
    ''' DialogResult.OK.
    ''' </summary>
    Public Property Result() As String
        Get
            Return strReturn
        End Get
        Set(ByVal Value As String)
            strReturn = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Created in the constructor and reused for every fetch. Each caller sets DBName and the
    ''' company and period ids again before it asks for data.
    ''' </summary>
    Dim BL As LibBLPP.clsBlAddressLabelBook
    ''' <summary>
    ''' Supplied to the constructor and used for rights, error handling, database name and flags.
    ''' FormClosed clears its instAddressLabelBook.
    ''' </summary>
    Dim modtd As modStandard
    ''' <summary>
    ''' Holds one slot per lstGroup item, sized in prcResetListBox. Non-empty slots are the checked
    ''' group names that make up the caption.
    ''' </summary>
    Private strReportTitle() As String
    ''' <summary>
    ''' While True, lstGroup_ItemCheck returns at once, so items checked by code do not change
    ''' strReportTitle through MakeRepCaption.
    ''' </summary>
    Private blnChange As Boolean
#Region "Scale Form"
    ''' <summary>
    ''' Drops the module's reference to this instance so it no longer points at a closed form.
    ''' </summary>
    Private Sub frmAddressLabelBook_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        modtd.instAddressLabelBook = Nothing
    End Sub

    ''' <summary>
    ''' At 96 DPI or less the factor stays 1. Otherwise it is DpiX/96, so 144 DPI gives 1.5. The
    ''' form is scaled only while its AutoScaleDimensions still equal CurrentAutoScaleDimensions.
    ''' </summary>
    Public Sub ScaleForm(ByVal WindowsForm As Form)
        Dim scaleFactor As Single = 1
        Using currentGraphics As Drawing.Graphics = WindowsForm.CreateGraphics()
            If (currentGraphics.DpiX > 96) Then
                scaleFactor = currentGraphics.DpiX / 96
            End If

            If WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions Then
                WindowsForm.Scale(scaleFactor)
            End If
        End Using
    End Sub
#End Region

    Private Sub frmAddressLabelBook_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Using currentGraphics As Drawing.Graphics = Me.CreateGraphics()   'Added to adjust the screen resolution
            If (currentGraphics.DpiX > 96) Then
                ScaleForm(Me)
            End If
        End Using
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The -1 is cast to EntryType and passed as the entry type for the rights check on the
            ' tblAddEdit toolbar.
            modtd.prcAssignActivityRights(strMenuTag, tblAddEdit, CType(-1, modStandard.EntryType))
            ' Compares the three characters after the first six of the database name, ignoring
            ' case. A name shorter than nine characters throws here, and the Catch then skips the
            ' remaining load steps. The same test picks the fetch method in prcFillEmail and
            ' prcFillMobile.
            If modtd.pbstrDataBase.Substring(6, 3).ToUpper = "ICS" Then
                criBuilder.Visible = True
                lblAgeFrm.Visible = True
                lblAgeTo.Visible = True
                lblFideFrm.Visible = True
                lblfideTo.Visible = True
                txtAgefrm.Visible = True
                txtAgeto.Visible = True
                txtRatingfrm.Visible = True
                txtRatingTo.Visible = True
            Else
                criBuilder.Visible = False
                lblAgeFrm.Visible = False
                lblAgeTo.Visible = False
                lblFideFrm.Visible = False
                lblfideTo.Visible = False
                txtAgefrm.Visible = False
                txtAgeto.Visible = False
                txtRatingfrm.Visible = False
                txtRatingTo.Visible = False
            End If
            ' The same flag makes fnGenrateCriteria add the service/excise, SSI, return and
            ' revenue conditions.
            If modtd.pbIntIsService = 1 Then
                PnlServiceExcise.Visible = True
                prcFillServiceExciseDetails()
                PnlServiceExcise.BringToFront()
            Else
                PnlServiceExcise.Visible = False
            End If
            prcSetControlsOnLoad()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub
    Public Sub prcSetControlsOnLoad()
        Try
            txtAgefrm.Text = ""
            txtAgeto.Text = ""
            txtRatingfrm.Text = ""
            txtRatingTo.Text = ""
            ' Checking rbtEmail fires rbtEmail_CheckedChanged only if its state changes, and that
            ' handler hides the label-only controls.
            rbtEmail.Checked = True
            PanData.Visible = False
            lblRepCap.Text = ""
            txtPrintFrom.Text = "1"
            txtNoOfCopies.Text = "1"
            rbt8x3.Checked = True
            ' Resizing strReportTitle to the current item count must happen before anything writes
            ' titles into it.
            prcResetListBox()
            prcSetListBox()
            pcFillEwg()
            prcFillCBAndchkList()
            ' This call has no Try of its own, so its errors land in the Catch below and blnChange
            ' is then left unchanged.
            prcFillStateCityAreaSalesMan()
            ' From here on, user clicks in lstGroup rebuild the caption through MakeRepCaption.
            blnChange = False
            ' Only the send-mail and send-SMS modes hide GroupBox1 and show OK and Cancel. Any
            ' other From value leaves those controls as designed.
            Select Case strFrom
                Case modtd.pbstrSendMail
                    rbtEmail.Checked = True
                    GroupBox1.Visible = False
                    grpEmailList.Text = "Email ids"
                    btnOK.Visible = True
                    btnCancel.Visible = True
                Case modtd.pbstrSendSMS
                    rbtMobile.Checked = True
                    GroupBox1.Visible = False
                    grpEmailList.Text = "Mobiles Nos"
                    btnOK.Visible = True
                    btnCancel.Visible = True
                Case Else
            End Select
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub
    Public Sub prcSetListBox()
    End Sub
    ''' <summary>
    ''' ReDim discards all earlier titles. With no items the array has zero length, UBound gives -1,
    ''' and the caption loops do nothing.
    ''' </summary>
    Public Sub prcResetListBox()
        Dim introw As Integer
        ReDim strReportTitle(lstGroup.Items.Count - 1)
        For introw = 0 To lstGroup.Items.Count - 1
            lstGroup.SetItemChecked(introw, False)
        Next introw
    End Sub
    ''' <summary>
    ''' Loads the column list of vwStudent_Details into criBuilder and then clears any conditions
    ''' already entered. It returns early when the BL gives no dataset.
    ''' </summary>
    Public Sub prcFillCBAndchkList()
        Dim mds As DataSet
        Try
            With BL
                .DBName = modtd.pbstrDataBase
                .View = "vwStudent_Details"
                mds = .fnGetDataSourcesForAddressReg
            End With
            If mds Is Nothing Then Return
            modtd.FillColumnsInCriteraBuilder(criBuilder, mds.Tables(0))
            criBuilder.Clear()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds accounts and their groups to the grouped picker, linked through GP_Name, and selects
    ''' the first entry of each combo.
    ''' </summary>
    Public Sub pcFillEwg()
        Try
            Dim mDs As DataSet
            With BL
                .DBName = modtd.pbstrDataBase
                .LoggedCompanyId = modtd.pbIntCompanyId
                .LoggedPeriodId = modtd.pbIntGrpCompanyId
                mDs = .fnGetAccountsAndGroups
            End With
            With EWGACWithGroup
                .DataSource = mDs
                .GroupValueMember = "GP_Name"
                .ValueMember = "AC_Name"
                .GroupDisplayMember = "GP_Name"
                .DisplayMember = "AC_Name"
                .RelatedField = "GP_Name"
                .Cmb.SelectedIndex = 0
                .CmbGroup.SelectedIndex = 0
            End With
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    Private Sub rbtEmail_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtEmail.CheckedChanged, rbtMobile.CheckedChanged
        ' This handler is wired to rbtEmail and rbtMobile. It runs both when either becomes checked and
        ' when it loses its check to another button.
        If rbtEmail.Checked Or rbtMobile.Checked Then
            lstGroup.Visible = False
            lblRepCap.Visible = False
            lblStartPrintFrom.Visible = False
            txtPrintFrom.Visible = False
            lblNoOfCopies.Visible = False
            txtNoOfCopies.Visible = False
            grpFormat.Visible = False
            With grpEmailList
                If rbtEmail.Checked Then
                    .Text = "Email ids"
                ElseIf rbtMobile.Checked Then
                    .Text = "Mobiles Nos"
                End If
            End With
        Else
            ' Reached when neither Email nor Mobile is checked, for example when another output
            ' option is chosen. It shows the label controls and restores the group selection saved
            ' in the XML file at fngetXMlPath, if that file exists.
            grpFormat.Visible = True
            lblStartPrintFrom.Visible = True
            txtPrintFrom.Visible = True
            lblNoOfCopies.Visible = True
            txtNoOfCopies.Visible = True
            Dim dt As DataTable
            Dim filepath As String
            dt = New DataTable("XmlTable")
            dt.Columns.Add("Name", GetType(String))
            filepath = fngetXMlPath()
            If (My.Computer.FileSystem.FileExists(filepath)) Then
                Dim dr As DataRow
                dt.ReadXml(filepath)
                lblRepCap.Text = ""
                ' Suppresses MakeRepCaption during the SetItemChecked calls below. The caption is
                ' built directly in the loop instead.
                blnChange = True
                For rowInd As Integer = 0 To dt.Rows.Count - 1
                    dr = dt.Rows(rowInd)
                    ' Saved names that match no list item are skipped, because FindStringExact
                    ' returns -1 when nothing matches.
                    Dim intItemInd As Integer = lstGroup.FindStringExact(dr(0))
                    If intItemInd <> -1 Then
                        lstGroup.SetItemChecked(intItemInd, True)
                        ' The title is stored at the row's position in the file, not the list
                        ' index. The file must therefore hold no more rows than lstGroup has
                        ' items.
                        strReportTitle(rowInd) = dr(0)
                        lblRepCap.Text = lblRepCap.Text & dr(0) & " wise "
                    End If
                Next rowInd
                blnChange = False
            End If
            lstGroup.Visible = True
            lblRepCap.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Each filter adds a fragment that starts with a four-character connector (" AND", "And " or "
    ''' and"). Mid(...,5) removes the first one, so city alone gives " [City] IN (...)". With no
    ''' filters the result stays empty. Any error returns an empty string.
    ''' </summary>
    Private Function fnGenrateCriteria() As String
        Dim strCriteria As String = ""
        Try
            Dim str As String
            str = EWGACWithGroup.SelectedEntityGroupIDsToFilterInSqlOrCrystal
            If Trim(str) <> "" Then strCriteria &= " AND [GP Name] IN " & str
            str = EWGACWithGroup.SelectedEntityIDsToFilterInSqlOrCrystal
            If Trim(str) <> "" Then strCriteria &= " AND [Ac Name] IN " & str
            str = CasCity.SelectedIDsToFilterInSqlOrCrystal
            If Trim(str) <> "" Then strCriteria &= " AND [City] IN " & str
            str = CasState.SelectedIDsToFilterInSqlOrCrystal
            If Trim(str) <> "" Then strCriteria &= " AND [State] IN " & str
            str = CasArea.SelectedIDsToFilterInSqlOrCrystal
            If Trim(str) <> "" Then strCriteria &= " AND [Area] IN " & str
            str = casSalesMan.SelectedIDsToFilterInSqlOrCrystal
            If Trim(str) <> "" Then strCriteria &= " AND [SalesMan] IN " & str
            str = criBuilder.BuildCriteria
            If str <> "" Then strCriteria &= " AND  " & str
            ' Both bounds must be nonzero. Val turns non-numeric text into 0, which turns the
            ' range off. From 1200 to 1800 gives "[Fide Rating] Between 1200 And 1800".
            If Val(txtRatingfrm.Text) <> 0 And Val(txtRatingTo.Text) <> 0 Then strCriteria &= " And [Fide Rating] Between " & Val(txtRatingfrm.Text) & " And " & Val(txtRatingTo.Text)
            ' Age is the SQL DATEDIFF count of year boundaries between Birth Date and today,
            ' tested against the two bounds inclusively.
            If Val(txtAgefrm.Text) <> 0 And Val(txtAgeto.Text) <> 0 Then strCriteria &= "And Datediff(Year,[Birth Date],Getdate()) between  " & Val(txtAgefrm.Text) & " and " & Val(txtAgeto.Text)

            If modtd.pbIntIsService = 1 Then
                Dim Type As String = ""
                Dim ssiType As String = ""
                Dim Returntype As String = ""
                Dim Rev As Boolean = Nothing
                ' "All" for type or SSI, and "Both" or no selection for return, add no condition.
                If cmbType.Text = "Service Tax" Then
                    Type = "S"
                    strCriteria = strCriteria & "And Ad_ServExcise='" & Type & "'"
                ElseIf cmbType.Text = "Excise" Then
                    Type = "E"
                    strCriteria = strCriteria & "And Ad_ServExcise='" & Type & "'"
                End If
                If cmbSSI.Text = "SSI Unit" Then
                    ssiType = "Y"
                    strCriteria = strCriteria & " and Ad_SSI='" & ssiType & "'"
                ElseIf cmbSSI.Text = "Non SSI Unit" Then
                    ssiType = "N"
                    strCriteria = strCriteria & " and Ad_SSI='" & ssiType & "'"
                End If

                If cmbReturn.Text = "Monthly" Then
                    Returntype = "M"
                    strCriteria = strCriteria & " and ad_Return='" & Returntype & "'"
                ElseIf cmbReturn.Text = "Quaterly" Then
                    Returntype = "Q"
                    strCriteria = strCriteria & " and ad_Return='" & Returntype & "'"
                End If
                ' Rev is joined as the text True or False. If both boxes are checked, chkRev wins.
                If chkRev.Checked = True Then
                    Rev = True
                    strCriteria = strCriteria & " and Ad_Revenue='" & Rev & "'"
                ElseIf ChkNoRevenue.Checked = True Then
                    Rev = False
                    strCriteria = strCriteria & " and Ad_Revenue='" & Rev & "'"
                End If

            End If
            strCriteria = Mid(strCriteria, 5)
        Catch ex As Exception
            strCriteria = ""
            modtd.prcHandleErrors(ex)
        End Try
        Return strCriteria
    End Function

    ''' <summary>
    ''' blnChange is set before the reset so that unchecking items in prcResetListBox does not
    ''' rebuild the caption. prcSetControlsOnLoad sets it back to False at the end.
    ''' </summary>
    Private Sub tblAddEdit_mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tblAddEdit.mnuCancel_Click
        Me.Cursor = Cursors.WaitCursor
        Try
            blnChange = True
            prcSetControlsOnLoad()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub tblAddEdit_mnuQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tblAddEdit.mnuQuit_Click
        prcQuit()
    End Sub
    Sub prcQuit()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the full reset, then repeats several of the same resets. It ends with blnChange False
    ''' and criBuilder cleared.
    ''' </summary>
    Private Sub tblAddEdit_mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tblAddEdit.mnuRefresh_Click
        Me.Cursor = Cursors.WaitCursor
        Try
            prcSetControlsOnLoad()
            txtAgefrm.Text = ""
            txtAgeto.Text = ""
            txtRatingfrm.Text = ""
            txtRatingTo.Text = ""
            blnChange = True
            PanData.Visible = False
            lblRepCap.Text = ""
            txtPrintFrom.Text = "1"
            txtNoOfCopies.Text = "1"
            rbt8x3.Checked = True
            prcResetListBox()
            EWGACWithGroup.Cmb.SelectedIndex = 0
            EWGACWithGroup.CmbGroup.SelectedIndex = 0
            prcFillCBAndchkList()
            blnChange = False
            criBuilder.Clear()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' The checked output option decides the action: Email fills addresses, Mobile fills numbers,
    ''' and anything else goes to prcShowLabelReport.
    ''' </summary>
    Private Sub tblAddEdit_mnuShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tblAddEdit.mnuShow_Click
        Me.Cursor = Cursors.WaitCursor
        Try
            If rbtEmail.Checked Then
                prcFillEmail()
            ElseIf rbtMobile.Checked Then
                prcFillMobile()
            Else
                prcShowLabelReport()
            End If
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' OnlyEmail = 1 and the current criteria go to the BL. The Email column of each row is joined
    ''' with " , ", and the last two characters are cut. For rows a@x and b@y this gives "a@x , b@y
    ''' " with the trailing space kept. If no rows return, the text box ends up empty.
    ''' </summary>
    Private Sub prcFillEmail()
        Dim dt As DataTable, strEmailId As String
        Try
            With BL
                .DBName = modtd.pbstrDataBase
                .LoggedCompanyId = modtd.pbIntCompanyId
                .LoggedPeriodId = modtd.pbIntGrpCompanyId
                .OnlyEmail = 1
                .Criteria = fnGenrateCriteria()
                If modtd.pbstrDataBase.Substring(6, 3).ToUpper = "ICS" Then
                    dt = .fnGetReportForEmailSmSICS()
                Else
                    dt = .fnGetReportSourceForAddLable
                End If
            End With
            For i As Integer = 0 To dt.Rows.Count - 1
                strEmailId &= (dt.Rows(i)("Email") & " , ")
            Next
            If strEmailId <> "" Then
                strEmailId = Mid(strEmailId, 1, Len(strEmailId) - 2)
            End If
            txtEmail.Text = strEmailId
            PanData.Visible = True
            PanData.BringToFront()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub
    ''' <summary>
    ''' OnlyEmail = 2. Up to three numbers per row are taken from CPMobileNo1 to CPMobileNo3,
    ''' skipping blanks. Each is passed through PrcRemoveSpace and followed by a comma, and the last
    ''' comma is removed. A row with 98, blank and 97 gives "98,97".
    ''' </summary>
    Private Sub prcFillMobile()
        Try
            Dim dt As DataTable, sMobile As New Text.StringBuilder
            Dim strMobile As String
            With BL
                .DBName = modtd.pbstrDataBase
                .LoggedCompanyId = modtd.pbIntCompanyId
                .LoggedPeriodId = modtd.pbIntGrpCompanyId
                .OnlyEmail = 2
                .Criteria = fnGenrateCriteria()
                If modtd.pbstrDataBase.Substring(6, 3).ToUpper = "ICS" Then
                    dt = .fnGetReportForEmailSmSICS()
                Else
                    dt = .fnGetReportSourceForAddLable
                End If
            End With
            For Each row As DataRow In dt.Rows
                If row("CPMobileNo1").ToString.Trim <> "" Then
                    sMobile.Append(modtd.PrcRemoveSpace(row("CPMobileNo1")))
                    sMobile.Append(",")
                End If
                If row("CPMobileNo2").ToString.Trim <> "" Then
                    sMobile.Append(modtd.PrcRemoveSpace(row("CPMobileNo2")))
                    sMobile.Append(",")
                End If
                If row("CPMobileNo3").ToString.Trim <> "" Then
                    sMobile.Append(modtd.PrcRemoveSpace(row("CPMobileNo3")))
                    sMobile.Append(",")
                End If
            Next
            strMobile = sMobile.ToString
            If strMobile <> "" Then
                strMobile = Mid(strMobile, 1, Len(strMobile) - 1)
            End If
            txtEmail.Text = strMobile
            PanData.Visible = True
            PanData.BringToFront()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub
    Public Sub prcShowLabelReport()

    End Sub

    Public Function fnGetPrintFromDt(ByVal dt As DataTable) As DataTable
        Dim intPrintFrom As Int32, intRowInd As Int32
        Try
            If Not dt Is Nothing Then
                ' Val gives 0 for non-numeric text, so a value of 0 or 1 inserts nothing. The rows
                ' are inserted into the table passed in, and that same table is returned.
                intPrintFrom = Val(txtPrintFrom.Text)
                ' This inserts PrintFrom-1 blank rows at the top so the first label
                ' prints at position PrintFrom. Example: PrintFrom 3 inserts two blank rows
                ' and the data is shifted down. Positions past the row
                ' count are skipped.
                For intRowInd = 1 To intPrintFrom - 1
                    With dt.Rows
                        If intRowInd <= .Count Then
                            Dim dr As DataRow = dt.NewRow
                            .InsertAt(dr, intRowInd - 1)
                        End If
                    End With
                Next
            End If
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Builds a Crystal formula assignment named Line plus the number. For ("City", 2) it returns
    ''' "Line2={vwAccountReportGenerator.City}". An empty field gives an empty string literal, and
    ''' TelNos is prefixed with TelStd_Code. On error it returns Nothing.
    ''' </summary>
    Function fnGetFormulas(ByVal str As String, ByVal intNo As Integer) As String
        Try
            If str = "" Then

                Return "Line" & intNo & "=''"
            ElseIf str = "TelNos" Then
                Return "Line" & intNo & "={vwAccountReportGenerator.TelStd_Code} +  '  ' +  {vwAccountReportGenerator." & str & "}"
            Else
                Return "Line" & intNo & "={vwAccountReportGenerator." & str & "}"
            End If
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Function

    Private Sub lstGroup_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstGroup.ItemCheck
        If blnChange Then Exit Sub
        MakeRepCaption()
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the check state changes, so GetItemChecked still returns the old
    ''' state. An item being checked puts its "Col" value into the first empty slot, and an item
    ''' being unchecked clears the matching slot. It reads SelectedIndex and SelectedItem, not the
    ''' event's index. The caption is then rebuilt, for example "City wise State wise ".
    ''' </summary>
    Private Sub MakeRepCaption()
        Dim introw As Integer
        Dim drv As DataRowView

        For introw = 0 To UBound(strReportTitle)
            If strReportTitle(introw) = "" And Not lstGroup.GetItemChecked(lstGroup.SelectedIndex) Then
                drv = lstGroup.SelectedItem
                strReportTitle(introw) = drv("Col")
                Exit For
            ElseIf (lstGroup.GetItemChecked(lstGroup.SelectedIndex)) Then
                drv = lstGroup.SelectedItem
                If strReportTitle(introw) = drv("Col") Then strReportTitle(introw) = ""
            End If
        Next

        With lblRepCap
            .Text = ""

            For introw = 0 To UBound(strReportTitle)
                If strReportTitle(introw) <> "" Then .Text = .Text & strReportTitle(introw) & " wise "
            Next
        End With
    End Sub

    ''' <summary>
    ''' Maps result tables by position: 2 is state, 3 is city, 0 is area and 4 is salesman. When the
    ''' dataset is Nothing, all four pickers are bound to Nothing.
    ''' </summary>
    Private Sub prcFillStateCityAreaSalesMan()
        Dim dtState, dtCity, dtArea, dtSalesMan As DataTable
        Dim ds As DataSet
        With BL
            .DBName = modtd.pbstrDataBase
            .LoggedCompanyId = modtd.pbIntCompanyId
            .LoggedPeriodId = modtd.pbIntGrpCompanyId
            ds = .fnGetDataSourceForStateCityArea
        End With
        If Not ds Is Nothing Then
            With ds
                dtState = .Tables(2)
                dtCity = .Tables(3)
                dtArea = .Tables(0)
                dtSalesMan = .Tables(4)
            End With
        End If
        With CasState
            .DataSource = dtState
            .DisplayMember = "State"
            .ValueMember = "State"
        End With
        With CasCity
            .DataSource = dtCity
            .DisplayMember = "Name"
            .ValueMember = "Name"
        End With
        With CasArea
            .DataSource = dtArea
            .DisplayMember = "Area"
            .ValueMember = "Area"
        End With
        With casSalesMan
            .DataSource = dtSalesMan
            .DisplayMember = "Name"
            .ValueMember = "Name"
        End With
    End Sub

    Private Sub txtPrintFrom_TextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrintFrom.TextBoxTextChanged

    End Sub

    Private Sub rbtLabel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtLabel.CheckedChanged

    End Sub

    ''' <summary>
    ''' 24 goes with the 8x3 choice and 16 with 8x2.
    ''' </summary>
    Private intMaxPrintFrom As Integer = 24

    Private Sub rbt8x3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbt8x3.CheckedChanged
        If rbt8x3.Checked = True Then
            intMaxPrintFrom = 24
        Else
            ' Leaving 8x3 resets a start position above 16 back to 1. For example, 20 becomes 1.
            If Val(txtPrintFrom.Text) > 16 Then txtPrintFrom.Text = 1
            intMaxPrintFrom = 16
        End If
    End Sub

    Private Sub rbt8x2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbt8x2.CheckedChanged
        If rbt8x2.Checked = True Then intMaxPrintFrom = 16 Else intMaxPrintFrom = 24

    End Sub

    ''' <summary>
    ''' Zero or non-numeric copies become "1". Setting the text raises this event again, but
    ''' Val("1") is nonzero, so it stops.
    ''' </summary>
    Private Sub txtNoOfCopies_TextBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNoOfCopies.TextBoxTextChanged
        With txtNoOfCopies
            If Val(.Text) = 0 Then .Text = "1"
        End With
    End Sub

    ''' <summary>
    ''' Both the Result field and the inherited finalResult receive the list text before the dialog
    ''' closes with OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            strReturn = txtEmail.Text
            finalResult = strReturn
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Cancel resets the form in the same way as the toolbar Cancel. It does not close the dialog.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            blnChange = True
            prcSetControlsOnLoad()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' modtd and BL are assigned before InitializeComponent so they exist before any
    ''' designer-raised event handlers run.
    ''' </summary>
    Public Sub New(ByVal clsmod As modStandard)
        modtd = clsmod
        BL = New LibBLPP.clsBlAddressLabelBook()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Reads TempPath from appSettings, where AppSettingsReader throws if the key is missing. It
    ''' creates the folder when absent and returns the path of the file LabelsXml, which has no
    ''' extension, inside it.
    ''' </summary>
    Private Function fngetXMlPath() As String
        Dim r As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Dim Path As String = CType(r.GetValue("TempPath", GetType(System.String)), String)
        If (IO.Directory.Exists(Path)) Then
            Return Path & "\" & "LabelsXml"
        Else
            IO.Directory.CreateDirectory(Path)
            Return Path & "\" & "LabelsXml"
        End If
    End Function
    ''' <summary>
    ''' Builds three in-memory display/value tables. Type and SSI start on "A" (All), and the return
    ''' combo starts with no selection.
    ''' </summary>
    Private Sub prcFillServiceExciseDetails()
        Try
            Dim dt As New DataTable
            Dim dr As DataRow
            Dim dt1 As New DataTable
            Dim dr1 As DataRow
            Dim dt2 As New DataTable
            Dim dr2 As DataRow
            dt.Columns.Add("Display", GetType(String))
            dt.Columns.Add("Value", GetType(String))
            dr = dt.NewRow
            dr("Display") = "Service Tax"
            dr("Value") = "S"
            dt.Rows.Add(dr)
            dr = dt.NewRow
            dr("Display") = "Excise"
            dr("Value") = "E"
            dt.Rows.Add(dr)
            dr = dt.NewRow
            dr("Display") = "All"
            dr("Value") = "A"
            dt.Rows.Add(dr)

            dt1.Columns.Add("Display", GetType(String))
            dt1.Columns.Add("Value", GetType(String))
            dr1 = dt1.NewRow
            dr1("Display") = "Monthly"
            dr1("Value") = "M"
            dt1.Rows.Add(dr1)
            dr1 = dt1.NewRow
            dr1("Display") = "Quaterly"
            dr1("Value") = "Q"
            dt1.Rows.Add(dr1)
            dr1 = dt1.NewRow
            dr1("Display") = "Both"
            dr1("Value") = "B"
            dt1.Rows.Add(dr1)

            dt2.Columns.Add("Display", GetType(String))
            dt2.Columns.Add("Value", GetType(String))
            dr2 = dt2.NewRow
            dr2("Display") = "SSI Unit"
            dr2("Value") = "Y"
            dt2.Rows.Add(dr2)
            dr2 = dt2.NewRow
            dr2("Display") = "Non SSI Unit"
            dr2("Value") = "N"
            dt2.Rows.Add(dr2)
            dr2 = dt2.NewRow
            dr2("Display") = "All"
            dr2("Value") = "A"
            dt2.Rows.Add(dr2)
            With cmbType
                .DataSource = dt
                .DisplayMember = "Display"
                .ValueMember = "Value"
                .SelectedValue = "A"
            End With
            With cmbSSI
                .DataSource = dt2
                .DisplayMember = "Display"
                .ValueMember = "Value"
                .SelectedValue = "A"
            End With
            With cmbReturn
                .DataSource = dt1
                .DisplayMember = "Display"
                .ValueMember = "Value"
                .SelectedIndex = -1
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Service Tax or All hides the return frequency and clears it, so fnGenrateCriteria adds no
    ''' ad_Return condition. Excise shows it. Both branches clear the selection.
    ''' </summary>
    Private Sub cmbType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbType.SelectedIndexChanged
        Try
            If ((cmbType.SelectedValue = "S") Or (cmbType.SelectedValue = "A")) Then
                lblReturn.Visible = False
                cmbReturn.Visible = False
                cmbReturn.SelectedIndex = -1
            Else
                lblReturn.Visible = True
                cmbReturn.Visible = True
                cmbReturn.SelectedIndex = -1
            End If
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

End Class
