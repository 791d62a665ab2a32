Namespace Personalpack.Messages

    ''' <summary>
    ''' Texts of the messages the screens show, the form check over labelled values and the error
    ''' text of prcHandleErrors.
    ''' </summary>
    Public Class clsMessages

        ''' <summary>
        ''' Kind of value a form slot must hold; text slots are also passed as 0.
        ''' </summary>
        Public Enum DataTypes
            eString = 0
            ''' <summary>
            ''' fnIsValidForm checks for a number only where Types holds 1. Any other integer is
            ''' treated as text.
            ''' </summary>
            eInt = 1
        End Enum

#Region "   Properties "
        ''' <summary>
        ''' Labels, Values and Types are parallel arrays matched by index. Labels sets the loop
        ''' length, so it must be assigned before fnIsValidForm is called.
        ''' </summary>
        Public Property Labels As String()
        ''' <summary>
        ''' Values and Types may be Nothing or shorter than Labels. A missing value counts as empty,
        ''' and a missing type counts as text.
        ''' </summary>
        Public Property Values As String()
        Public Property Types As Integer()

        Public Property UserId As Integer
        Public Property MenuId As Integer
        Public Property Exception As String
        ''' <summary>
        ''' fnUserDefinedErrorMSG appends Messages under its heading. If Messages is Nothing, only
        ''' the heading is returned.
        ''' </summary>
        Public Property Messages As String
#End Region

#Region "   Validation "
        ''' <summary>
        ''' Checks each labelled slot: a value must be given, and an eInt slot must hold a number.
        ''' Slots without a label are skipped. Returns "" when valid, else one line per fault.
        ''' </summary>
        Public Function fnIsValidForm() As String
            Dim strMsg As String = ""
            For intI As Integer = 0 To Labels.Length - 1
                ' Slots without a label are never checked, whatever their value.
                If Labels(intI) Is Nothing OrElse Labels(intI).Trim = "" Then Continue For
                ' A label such as "Amount :" becomes "Amount ". After TrimEnd it becomes "Amount",
                ' so the message reads "Amount should not be empty."
                Dim strLabel As String = Labels(intI).Trim.TrimEnd(":"c).Trim
                Dim strValue As String = ""
                If Values IsNot Nothing AndAlso intI < Values.Length AndAlso Values(intI) IsNot Nothing Then strValue = Values(intI).Trim
                ' The value is trimmed first, so a value of only spaces counts as empty. Each slot
                ' gets at most one message: empty or not a number.
                If strValue = "" Then
                    strMsg &= strLabel & " should not be empty." & vbNewLine
                ElseIf Types IsNot Nothing AndAlso intI < Types.Length AndAlso Types(intI) = DataTypes.eInt AndAlso Not IsNumeric(strValue) Then
                    ' IsNumeric accepts "12.5", so an eInt slot does not require a whole number.
                    strMsg &= strLabel & " should be a number." & vbNewLine
                End If
            Next
            ' An empty string means the form is valid. For example, Labels {"Name:", "Age:"},
            ' Values {"", "x"} and Types {0, 1} give two lines: "Name should not be empty." and
            ' "Age should be a number." Each line ends with a line break.
            Return strMsg
        End Function
#End Region

#Region "   Errors "
        ''' <summary>
        ''' The error text shown by prcHandleErrors.
        ''' </summary>
        Public Function fnUserDefinedErrorMSG() As String
            Return "The following error has occurred:" & vbNewLine & Messages
        End Function

        ''' <summary>
        ''' Shows that the licence record could not be written, with the detail passed.
        ''' </summary>
        Public Sub FnLicenseServerFailed(ByVal strDetail As String)
            ' The message box is shown here and stays open until OK is pressed. Nothing is
            ' returned to the caller.
            MessageBox.Show("The licence server failed; the licence was not recorded." & vbNewLine & strDetail, "Licence", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub
#End Region

#Region "   Messages "
        Public Function fnInvalidDate() As String
            ' This method and the ones below return fixed English texts. Callers choose the
            ' caption and buttons when they show them.
            Return "Invalid date."
        End Function
        Public Function fnExcelOpen() As String
            Return "File saved. Do you want to open it?"
        End Function
        Public Function fnExcelSave() As String
            Return "File saved successfully."
        End Function
        Public Function fnNoDataExcel() As String
            Return "There is no data to export."
        End Function
        Public Function fnExportFailed() As String
            Return "Export failed."
        End Function
        Public Function fnDiscardChanges() As String
            Return "Do you want to discard the changes?"
        End Function
        Public Function fnSaveChanges() As String
            Return "Do you want to save the changes?"
        End Function
        Public Function fnConfirmDelete() As String
            Return "Do you want to delete this record?"
        End Function
        Public Function fnDemoversion() As String
            Return "This is a demo version; this option is not available."
        End Function
        Public Function fnDemoversionForBrokerBill() As String
            Return "This is a demo version; broker bills are not available."
        End Function
        Public Function fnUnabletodwnld() As String
            Return "Unable to download the file."
        End Function
        Public Function fnFileDownLoadFail() As String
            Return "File download failed."
        End Function
        Public Function fnFileEmpty() As String
            Return "The file is empty."
        End Function
        Public Function fnSaveNAV() As String
            Return "NAV saved successfully."
        End Function
        Public Function fnFailSaveNAV() As String
            Return "Failed to save NAV."
        End Function
        Public Function fnAddBookFailed() As String
            Return "Failed to save the address book."
        End Function
        Public Function fnLogFailed() As String
            Return "Failed to save the mail log."
        End Function
        Public Function fnMailSent() As String
            Return "Mail sent successfully."
        End Function
        Public Function fnConfirmSubject() As String
            Return "Send this mail without a subject?"
        End Function
        Public Function fnRecordNotSave() As String
            Return "Record not saved."
        End Function
        Public Function fnReportNameExists() As String
            Return "Report name already exists."
        End Function
        Public Function fnReportNameSavedSuccessfully() As String
            Return "Report name saved successfully."
        End Function
        Public Function fnValidateReportSet() As String
            Return "Report set already exists."
        End Function
        Public Function fnValidateReportSetName() As String
            Return "Enter a valid report set name."
        End Function
        Public Function fnSaveTemplate() As String
            Return "Template saved successfully."
        End Function
        Public Function fnWantToSave() As String
            Return "Do you want to save?"
        End Function
        Public Function fnNoDetails() As String
            Return "There are no details to save."
        End Function
        Public Function fnFailure(ByVal strWhat As String) As String
            ' strWhat must not be Nothing, because Trim is called on it. For example, " saving "
            ' gives "Failure saving."
            Return "Failure " & strWhat.Trim & "."
        End Function
        Public Function fnkeyFile(ByVal strPath As String) As String
            ' The path is appended exactly as given, with no trailing period.
            Return "Key file saved at " & strPath
        End Function
#End Region

    End Class

End Namespace

Namespace Galnelin.Messages

    ''' <summary>
    ''' Messages of the report viewers; the rest come from the Personalpack messages.
    ''' </summary>
    Public Class clsMessages
        Inherits Personalpack.Messages.clsMessages

        ''' <summary>
        ''' These two report texts are added here. Everything else, including fnIsValidForm, comes
        ''' from the inherited Personalpack class.
        ''' </summary>
        Public Function fnLocalReportNotSet() As String
            Return "Local report is not set."
        End Function
        Public Function fnReprotDataSource() As String
            Return "Report data source is not set."
        End Function
    End Class

End Namespace
