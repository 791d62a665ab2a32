' Provides two number-to-words converters, demo-user date checks and a NAV import that downloads a
' text file and hands its rows to the data layer. The import runs fnDownLoadFile →
' fnImportBhavCopy → fnGetPackage (download) → prcSaveNAV (build and save the table), with each
' step reporting to the user through message boxes. These methods share the class-level fields
' strFilePath, ConfigApp, clsm and clsDl, so the order in which they are set matters. The
' converters are self-recursive: each splits a digit string at a fixed scale boundary and converts
' the pieces separately. Option Strict Off is needed because the converters treat digit strings as
' numbers and array indexes without explicit conversion.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Windows.Forms
Imports System.Convert
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports LibDLPP.Personalpack
Imports libMessages.Personalpack

Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Partial Public Class modStandard

    ''' <summary>
    ''' Returns the words for the whole-number part of x, using Hundred, Thousand, Lakh and Crore
    ''' grouping and then Billion, Million and Trillion for longer numbers. The result always has
    ''' one leading and one trailing space, e.g. "305" gives " Three Hundred Five ". Each recursive
    ''' result carries its own spaces, which keeps the joined words apart.
    ''' </summary>
    Public Function GetFigures(ByRef x As String) As String

        Dim strTemp As String
        Dim strfigures(10) As String
        Dim strSpeciallTemp(10) As String
        ' Slots 0 and 1 of strTempTens are left unset. A leading digit is never 0 after Val, and a
        ' tens digit of 1 is handled by the teens table, so neither slot is ever read.
        Dim strTempTens(10) As String

        strfigures(0) = "Zero"
        strfigures(1) = "One"
        strfigures(2) = "Two"
        strfigures(3) = "Three"
        strfigures(4) = "Four"
        strfigures(5) = "Five"
        strfigures(6) = "Six"
        strfigures(7) = "Seven"
        strfigures(8) = "Eight"
        strfigures(9) = "Nine"

        strSpeciallTemp(0) = "Ten"
        strSpeciallTemp(1) = "Eleven"
        strSpeciallTemp(2) = "Twelve"
        strSpeciallTemp(3) = "Thirteen"
        strSpeciallTemp(4) = "Fourteen"
        strSpeciallTemp(5) = "Fifteen"
        strSpeciallTemp(6) = "Sixteen"
        strSpeciallTemp(7) = "Seventeen"
        strSpeciallTemp(8) = "Eighteen"
        strSpeciallTemp(9) = "Nineteen"

        strTempTens(2) = "Twenty"
        strTempTens(3) = "Thirty"
        strTempTens(4) = "Forty"
        strTempTens(5) = "Fifty"
        strTempTens(6) = "Sixty"
        strTempTens(7) = "Seventy"
        strTempTens(8) = "Eighty"
        strTempTens(9) = "Ninety"

        Dim strRupees As String
        Dim strHundreds As String
        Dim strThousands As String
        Dim strLakh As String
        Dim strCrore As String
        Dim strBillion As String
        Dim strMillion As String
        Dim strTrillion As String
        Dim Temporary As String
        Dim strParts As String
        Dim strNum As String
        Dim stcNum As String

        strRupees = "Rupees"
        strHundreds = "Hundred"
        strThousands = "Thousand"
        strLakh = "Lakh"
        strCrore = "Crore"
        strBillion = "Billion"
        strMillion = "Million"
        strTrillion = "Trillion"

        ' Val reads only the leading numeric part of x and drops leading zeros. "" becomes 0,
        ' which gives " Zero ", and "0045" becomes "45".
        strNum = Val(x)

        ' The digit count selects the scale word. Any length outside 1–15 matches no case, leaving
        ' strTemp as Nothing, so the method returns a single space.
        Select Case Len(strNum)
            Case 1
                strTemp = strfigures(strNum)
            Case 2
                ' Under Option Strict Off these digit strings are compared as numbers. The units
                ' word is built only when a non-zero unit follows a tens digit of 2–9, e.g. "45" →
                ' " Five ", which is then prefixed with "Forty".
                If Int(Strings.Right(strNum, 1)) > 0 And Strings.Left(strNum, 1) > 1 Then
                    stcNum = Int(Strings.Right(strNum, 1))
                    strTemp = GetFigures(stcNum)
                End If
                If Strings.Left(strNum, 1) > 1 Then
                    strTemp = strTempTens(Strings.Left(strNum, 1)) + strTemp
                End If

                ' A tens digit of 1 replaces whatever was built with the teens word. For example,
                ' "17" indexes strSpeciallTemp(7) = "Seventeen".
                If Strings.Left(strNum, 1) = 1 Then
                    strTemp = strSpeciallTemp(Strings.Right(strNum, 1))
                End If
            Case 3
                ' A zero remainder is skipped, so "200" gives " Two Hundred " and not "Two Hundred
                ' Zero". Int("05") yields 5, so the recursion sees a one-digit number.
                If Int(Strings.Right(strNum, 2)) > 0 Then
                    stcNum = Int(Strings.Right(strNum, 2))
                    strTemp = GetFigures(stcNum)
                End If
                ' Only the leading digit is placed before the scale word. Joining " Three " +
                ' "Hundred" + " Five " gives " Three Hundred Five ".
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetFigures(stcNum) + strHundreds + strTemp
            Case 4
                If Int(Strings.Right(strNum, 3)) > 0 Then
                    stcNum = Int(Strings.Right(strNum, 3))
                    strTemp = GetFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetFigures(stcNum) + strThousands + strTemp
            ' For five digits, the two leading digits go before "Thousand". For example, 45000 → "
            ' Forty Five " + "Thousand", with the remainder "000" skipped.
            Case 5
                If Int(Strings.Right(strNum, 3)) > 0 Then
                    stcNum = Int(Strings.Right(strNum, 3))
                    strTemp = GetFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 2))
                strTemp = GetFigures(stcNum) + strThousands + strTemp
            ' Worked case: 250000. The last five digits "50000" recurse as a five-digit number to
            ' " Fifty Thousand ", and the lead "2" becomes " Two ", giving " Two Lakh Fifty
            ' Thousand ".
            Case 6
                ' CInt is enough here because at most nine digits are converted, which stays below
                ' the Int32 maximum.
                If CInt(Strings.Right(strNum, 5)) > 0 Then
                    stcNum = CInt(Strings.Right(strNum, 5))
                    strTemp = GetFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetFigures(stcNum) + strLakh + strTemp
            Case 7
                If CInt(Strings.Right(strNum, 5)) > 0 Then
                    stcNum = CInt(Strings.Right(strNum, 5))
                    strTemp = GetFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 2))
                strTemp = GetFigures(stcNum) + strLakh + strTemp
            ' Eight and nine digits split after the seventh digit from the right, so "Crore"
            ' follows the one or two leading digits.
            Case 8
                If CInt(Strings.Right(strNum, 7)) > 0 Then
                    stcNum = CInt(Strings.Right(strNum, 7))
                    strTemp = GetFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetFigures(stcNum) + strCrore + strTemp
            Case 9
                If CInt(Strings.Right(strNum, 7)) > 0 Then
                    stcNum = CInt(Strings.Right(strNum, 7))
                    strTemp = GetFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 2))
                strTemp = GetFigures(stcNum) + strCrore + strTemp
            ' Ten and eleven digits split after the ninth digit from the right, with "Billion"
            ' following the leading digits.
            Case 10
                If CInt(Strings.Right(strNum, 9)) > 0 Then
                    stcNum = CInt(Strings.Right(strNum, 9))
                    strTemp = GetFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetFigures(stcNum) + strBillion + strTemp
            Case 11
                If CInt(Strings.Right(strNum, 9)) > 0 Then
                    stcNum = CInt(Strings.Right(strNum, 9))
                    strTemp = GetFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 2))
                strTemp = GetFigures(stcNum) + strBillion + strTemp
            Case 12
                ' From twelve digits on, the remainder can exceed Int32, so it is tested with Val
                ' and passed on as a string. Its leading zeros are removed by the recursive call's
                ' own Val.
                If Val(Strings.Right(strNum, 11)) > 0 Then
                    stcNum = Strings.Right(strNum, 11)
                    strTemp = GetFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetFigures(stcNum) + strMillion + strTemp
            Case 13
                If Val(Strings.Right(strNum, 11)) > 0 Then
                    stcNum = Strings.Right(strNum, 11)
                    strTemp = GetFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 2))
                strTemp = GetFigures(stcNum) + strMillion + strTemp
            Case 14
                If Val(Strings.Right(strNum, 13)) > 0 Then
                    stcNum = Strings.Right(strNum, 13)
                    strTemp = GetFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetFigures(stcNum) + strTrillion + strTemp
            Case 15
                If Val(Strings.Right(strNum, 13)) > 0 Then
                    stcNum = Strings.Right(strNum, 13)
                    strTemp = GetFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 2))
                strTemp = GetFigures(stcNum) + strTrillion + strTemp
        End Select

        ' Wrapping adds a space on each side, and replacing double spaces collapses the joins. "
        ' Two Lakh Fifty Thousand  " becomes " Two Lakh Fifty Thousand ".
        strParts = " " & strTemp & " "
        strParts = Replace(strParts, "  ", " ")
        GetFigures = strParts

    End Function

    ''' <summary>
    ''' Follows the same digit-count dispatch and tables as GetFigures but recurses only into
    ''' itself, so for the same x it returns the same words. The strPaisa text is not added to the
    ''' output.
    ''' </summary>
    Public Function GetDecimalFigures(ByRef x As String) As String
        Dim strTemp As String
        Dim strfigures(10) As String
        Dim strSpeciallTemp(10) As String
        Dim strTempTens(10) As String

        strfigures(0) = "Zero"
        strfigures(1) = "One"
        strfigures(2) = "Two"
        strfigures(3) = "Three"
        strfigures(4) = "Four"
        strfigures(5) = "Five"
        strfigures(6) = "Six"
        strfigures(7) = "Seven"
        strfigures(8) = "Eight"
        strfigures(9) = "Nine"

        strSpeciallTemp(0) = "Ten"
        strSpeciallTemp(1) = "Eleven"
        strSpeciallTemp(2) = "Twelve"
        strSpeciallTemp(3) = "Thirteen"
        strSpeciallTemp(4) = "Fourteen"
        strSpeciallTemp(5) = "Fifteen"
        strSpeciallTemp(6) = "Sixteen"
        strSpeciallTemp(7) = "Seventeen"
        strSpeciallTemp(8) = "Eighteen"
        strSpeciallTemp(9) = "Nineteen"

        strTempTens(2) = "Twenty"
        strTempTens(3) = "Thirty"
        strTempTens(4) = "Forty"
        strTempTens(5) = "Fifty"
        strTempTens(6) = "Sixty"
        strTempTens(7) = "Seventy"
        strTempTens(8) = "Eighty"
        strTempTens(9) = "Ninety"

        Dim strRupees As String
        Dim strHundreds As String
        Dim strThousands As String
        Dim strPaisa As String
        Dim strLakh As String
        Dim strCrore As String
        Dim strBillion As String
        Dim strMillion As String
        Dim strTrillion As String
        Dim Temporary As String
        Dim strParts As String
        Dim strNum As String
        Dim stcNum As String

        strRupees = "Rupees"
        strPaisa = "Paisa"
        strHundreds = "Hundred"
        strThousands = "Thousand"
        strLakh = "Lakh"
        strCrore = "Crore"
        strBillion = "Billion"
        strMillion = "Million"
        strTrillion = "Trillion"

        strNum = Val(x)

        Select Case Len(strNum)
            Case 1
                strTemp = strfigures(strNum)
            Case 2
                If Int(Strings.Right(strNum, 1)) > 0 And Strings.Left(strNum, 1) > 1 Then
                    stcNum = Int(Strings.Right(strNum, 1))
                    strTemp = GetDecimalFigures(stcNum)
                End If
                If Strings.Left(strNum, 1) > 1 Then
                    strTemp = strTempTens(Strings.Left(strNum, 1)) + strTemp
                End If

                If Strings.Left(strNum, 1) = 1 Then
                    strTemp = strSpeciallTemp(Strings.Right(strNum, 1))
                End If
            Case 3
                If Int(Strings.Right(strNum, 2)) > 0 Then
                    stcNum = Int(Strings.Right(strNum, 2))
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetDecimalFigures(stcNum) + strHundreds + strTemp
            Case 4
                If Int(Strings.Right(strNum, 3)) > 0 Then
                    stcNum = Int(Strings.Right(strNum, 3))
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetDecimalFigures(stcNum) + strThousands + strTemp
            Case 5
                If Int(Strings.Right(strNum, 3)) > 0 Then
                    stcNum = Int(Strings.Right(strNum, 3))
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 2))
                strTemp = GetDecimalFigures(stcNum) + strThousands + strTemp
            Case 6
                If CInt(Strings.Right(strNum, 5)) > 0 Then
                    stcNum = CInt(Strings.Right(strNum, 5))
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetDecimalFigures(stcNum) + strLakh + strTemp
            Case 7
                If CInt(Strings.Right(strNum, 5)) > 0 Then
                    stcNum = CInt(Strings.Right(strNum, 5))
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 2))
                strTemp = GetDecimalFigures(stcNum) + strLakh + strTemp
            Case 8
                If CInt(Strings.Right(strNum, 7)) > 0 Then
                    stcNum = CInt(Strings.Right(strNum, 7))
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetDecimalFigures(stcNum) + strCrore + strTemp
            Case 9
                If CInt(Strings.Right(strNum, 7)) > 0 Then
                    stcNum = CInt(Strings.Right(strNum, 7))
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 2))
                strTemp = GetDecimalFigures(stcNum) + strCrore + strTemp
            Case 10
                If CInt(Strings.Right(strNum, 9)) > 0 Then
                    stcNum = CInt(Strings.Right(strNum, 9))
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetDecimalFigures(stcNum) + strBillion + strTemp
            Case 11
                If CInt(Strings.Right(strNum, 9)) > 0 Then
                    stcNum = CInt(Strings.Right(strNum, 9))
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 2))
                strTemp = GetDecimalFigures(stcNum) + strBillion + strTemp
            Case 12
                ' As in GetFigures, remainders of eleven or thirteen digits are checked with Val
                ' rather than CInt, since they can exceed the Int32 range.
                If Val(Strings.Right(strNum, 11)) > 0 Then
                    stcNum = Strings.Right(strNum, 11)
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetDecimalFigures(stcNum) + strMillion + strTemp
            Case 13
                If Val(Strings.Right(strNum, 11)) > 0 Then
                    stcNum = Strings.Right(strNum, 11)
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 2))
                strTemp = GetDecimalFigures(stcNum) + strMillion + strTemp
            Case 14
                If Val(Strings.Right(strNum, 13)) > 0 Then
                    stcNum = Strings.Right(strNum, 13)
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 1))
                strTemp = GetDecimalFigures(stcNum) + strTrillion + strTemp
            Case 15
                If Val(Strings.Right(strNum, 13)) > 0 Then
                    stcNum = Strings.Right(strNum, 13)
                    strTemp = GetDecimalFigures(stcNum)
                End If
                stcNum = Int(Strings.Left(strNum, 2))
                strTemp = GetDecimalFigures(stcNum) + strTrillion + strTemp
        End Select

        strParts = " " & strTemp & " "
        strParts = Replace(strParts, "  ", " ")
        GetDecimalFigures = strParts
    End Function

    ''' <summary>
    ''' Non-demo users are always allowed. Demo users may enter only dates equal to the value
    ''' returned by StartOfMonth or EndOfMonth for that date. Any other date shows the demo-version
    ''' notice and returns False.
    ''' </summary>
    Public Function fnRestrictUser(ByVal dtEntryDate As DateTime) As Boolean
        If pbblnIsDemoUser = False Then
            Return True
        End If
        Dim blnRestrictDate As Boolean
        ' Comparing ddMMyyyy strings matches on the calendar day alone, so a time-of-day part in
        ' either value makes no difference.
        If dtEntryDate.ToString("ddMMyyyy") = StartOfMonth(dtEntryDate).ToString("ddMMyyyy") Or dtEntryDate.ToString("ddMMyyyy") = EndOfMonth(dtEntryDate).ToString("ddMMyyyy") Then
            blnRestrictDate = True
        Else
            blnRestrictDate = False
        End If
        If blnRestrictDate = False Then
            clsm = New libMessages.Personalpack.Messages.clsMessages
            Dim strMessage As String = clsm.fnDemoversion()
            MessageBox.Show(strMessage, pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return blnRestrictDate
    End Function

    ''' <summary>
    ''' Non-demo users get True. Demo users always see the broker-bill demo notice and get False,
    ''' whatever the date passed in.
    ''' </summary>
    Public Function fnRestrictUserForBrokerBill(ByVal dtEntryDate As DateTime) As Boolean
        If pbblnIsDemoUser = False Then
            Return True
        End If
        Dim blnRestrictDate As Boolean = False
        If blnRestrictDate = False Then
            clsm = New libMessages.Personalpack.Messages.clsMessages
            Dim strMessage As String = clsm.fnDemoversionForBrokerBill()
            MessageBox.Show(strMessage, pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return blnRestrictDate
    End Function

    ''' <summary>
    ''' Returns the import result. If an exception escapes, it goes to prcHandleErrors and the
    ''' function returns the Boolean default, False.
    ''' </summary>
    Public Function fnDownLoadFile() As Boolean
        Try

            fnDownLoadFile = fnImportBhavCopy()

        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Function
    ''' <summary>
    ''' Builds the local path from the TempPath setting, downloads the NAV list from the NAVUrl
    ''' setting, and saves it through prcSaveNAV only when the download reports success. Returns the
    ''' download result, not the save result.
    ''' </summary>
    Public Function fnImportBhavCopy() As Boolean
        Try
            Dim RemoteUrl
            Dim sFile As String
            ConfigApp = New System.Configuration.AppSettingsReader
            ' The setting is joined directly to the file name, so TempPath must end with its own
            ' path separator. strFilePath is a class field, so it stays set after this method
            ' returns.
            strFilePath = ConfigApp.GetValue("TempPath", GetType(String)) & "NAV0.txt"

            ' Any leftover copy is removed first, so a failed download cannot leave an old file
            ' behind to be processed.
            If System.IO.File.Exists(strFilePath) = True Then
                System.IO.File.Delete(strFilePath)
            End If
            RemoteUrl = ConfigApp.GetValue("NAVUrl", GetType(String))
            clsm = New libMessages.Personalpack.Messages.clsMessages
            ' The list is written to the temp folder, replacing any earlier copy there. The
            ' empty first argument is not used by fnGetPackage.
            fnImportBhavCopy = fnGetPackage("", strFilePath, RemoteUrl)
            ' On failure fnGetPackage has already shown its own message, so the user sees two
            ' notices in turn.
            If fnImportBhavCopy = False Then
                MessageBox.Show(clsm.fnUnabletodwnld(), modtd.pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Process file
                Call prcSaveNAV()
            End If
            ' The file is deleted whether or not the save succeeded, so it exists only while this
            ' call is running.
            If System.IO.File.Exists(strFilePath) = True Then
                System.IO.File.Delete(strFilePath)
            End If
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Function
    ''' <summary>
    ''' Downloads sRemoteUrl to destination with WebClient. Any exception is swallowed: the failure
    ''' message is shown and False is returned. Despite its name, blnFilenotdwnld holds True when
    ''' the download succeeded.
    ''' </summary>
    Public Function fnGetPackage(ByVal sFile As String, ByVal destination As String, ByVal sRemoteUrl As String) As Boolean
        Dim blnFilenotdwnld As Boolean
        Dim WC As New System.Net.WebClient
        Try
            WC.DownloadFile(sRemoteUrl, destination)
            blnFilenotdwnld = True
        Catch
            blnFilenotdwnld = False
            clsm = New libMessages.Personalpack.Messages.clsMessages
            MessageBox.Show(clsm.fnFileDownLoadFail(), modtd.pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        fnGetPackage = blnFilenotdwnld
    End Function


    ''' <summary>
    ''' Builds a DataTable with fnFormNAVDT, stops with an "empty file" notice when it is Nothing or
    ''' has no rows, and otherwise passes it to the data layer to save. Success or failure is
    ''' reported in a message box.
    ''' </summary>
    Public Sub prcSaveNAV()
        Try
            Dim dt As DataTable
            Dim blnResult As Boolean

            dt = fnFormNAVDT()
            If dt Is Nothing Then
                ' clsm is used here before this method creates its own instance further down. It
                ' therefore depends on a caller having already set clsm, as fnImportBhavCopy does
                ' before downloading.
                MessageBox.Show(clsm.fnFileEmpty(), modtd.pbstrNotification, MessageBoxButtons.OK)
                Exit Sub
            Else
                If dt.Rows.Count = 0 Then
                    MessageBox.Show(clsm.fnFileEmpty(), modtd.pbstrNotification, MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If

            ' A new data-layer object is created for each save. DBName and Temp must be set before
            ' fnSaveNAV is called, because that call reads both.
            clsDl = New LibDLPP.Personalpack.DataLayer.clsDataLayer

            With clsDl
                .DBName = pbstrDataBase
                .Temp = dt
                blnResult = .fnSaveNAV()
            End With

            clsm = New libMessages.Personalpack.Messages.clsMessages

            ' The outcome is reported to the user only. Nothing is returned to the caller, so
            ' fnImportBhavCopy cannot tell whether the save worked.
            If blnResult = True Then
                MessageBox.Show(clsm.fnSaveNAV(), pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(clsm.fnFailSaveNAV(), pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

End Class
