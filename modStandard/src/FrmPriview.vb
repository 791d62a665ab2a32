''' <summary>
''' Shows a print preview for a shared modStandard object, passed to the constructor, whose flag
''' decides whether the current date and time is printed. On load the form scales itself for high
''' DPI, remembers the flag's value and shows it in the checkbox. Toggling the checkbox writes the
''' flag, resets the page count and redraws the preview. On closing, the remembered value is written
''' back, so a toggle only lasts for this preview.
''' </summary>
Public Class FrmPriview
    Private intTotalPages As Integer
    Dim modtd As modStandard
    ''' <summary>
    ''' Stored as an Integer, so setting "12" keeps 12 and reading returns "12".
    ''' </summary>
    Public Property TotalPages() As String
        Get
            Return intTotalPages
        End Get
        Set(ByVal value As String)
            intTotalPages = value
        End Set
    End Property

    Dim blnCurrentValue As Boolean
    Private Sub FrmPriview_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            modtd.PrintcurrentDateTime = blnCurrentValue
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try

    End Sub

    Public Sub ScaleForm(WindowsForm As Form)
        Dim scaleFactor As Single

        ' make or obtain a reference to Form's context
        Using graphics As Graphics = WindowsForm.CreateGraphics()

            ' if higher DPI setting is used, need to scale
            If (graphics.DpiX > 96.0F) Then
                ' At 144 DPI this gives 1.5; at 96 or below the factor stays 0, so Load only calls
                ' this above 96.
                scaleFactor = (graphics.DpiX / 96.0F)
            End If

            ' scale once from 100% as nothing
            ' currently must be set for Form's AutoScaleDimensions
            If (WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions) Then
                WindowsForm.Scale(scaleFactor)
            End If
        End Using
    End Sub

    Private Sub FrmPriview_Load(sender As Object, e As EventArgs) Handles Me.Load
        Using g As Graphics = Me.CreateGraphics()
            If (g.DpiX > 96) Then
                ScaleForm(Me)
            End If
        End Using


        Try
            Panel1.Dock = DockStyle.Bottom
            Panel1.SendToBack()
            blnCurrentValue = modtd.PrintcurrentDateTime

            ' Detaching first keeps the assignment below from acting like a user toggle; Finally
            ' reattaches the handler even if loading fails.
            RemoveHandler chkShowDateandTime.CheckedChanged, AddressOf chkShowDateandTime_CheckedChanged

            chkShowDateandTime.Checked = blnCurrentValue

        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        Finally
            AddHandler chkShowDateandTime.CheckedChanged, AddressOf chkShowDateandTime_CheckedChanged
        End Try
    End Sub
    Public Sub New(ByVal clsmod As modStandard)

        ' This call is required by the designer.
        InitializeComponent()
        modtd = clsmod
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub chkShowDateandTime_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowDateandTime.CheckedChanged
        Try
            Dim chkstate As Boolean = chkShowDateandTime.Checked
            ' The page count restarts at 0 because the invalidated preview is generated again from
            ' the first page.
            modtd.inttotpages = 0
            modtd.PrintcurrentDateTime = chkstate
            PrintPreviewControl.InvalidatePreview()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try

    End Sub
End Class
