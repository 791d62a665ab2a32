Imports Xunit
Imports libMessages.Personalpack.Messages

Public Class libMessagesTests

    <Fact>
    Public Sub IsValidForm_NamesMissingAndNonNumberSlots_SkipsUnlabelled()
        Dim clsM As New clsMessages
        With clsM
            ' The third slot has no label, so its Nothing value and type 0 are not checked.
            .Labels = New String() {"Name", "Height", Nothing}
            .Values = New String() {"", "abc", Nothing}
            .Types = New Integer() {0, clsMessages.DataTypes.eInt, 0}
            ' All faults come back in one string, and an empty string means the form is valid.
            Dim strMsg As String = .fnIsValidForm()
            Assert.Contains("Name should not be empty", strMsg)
            Assert.Contains("Height should be a number", strMsg)

            ' With a filled name and a numeric height, the same labels and types pass.
            .Values = New String() {"Label A", "12", Nothing}
            Assert.Equal("", .fnIsValidForm())
        End With
    End Sub

    <Fact>
    Public Sub UserDefinedErrorMSG_CarriesTheErrorMessage()
        Dim clsM As New clsMessages With {.Messages = "Disk full", .Exception = "System.IO.IOException: Disk full"}
        ' The user message built from Messages and Exception still contains the plain text.
        Assert.Contains("Disk full", clsM.fnUserDefinedErrorMSG())
    End Sub

End Class
