''' <summary>
''' Test form that shows a cheque editor and moves its positions to and from a grid: Button1 pushes
''' the grid's data source into the editor and shows it, and Button2 reads the positions back, then
''' closes and releases it.
''' </summary>
Public Class ChequeTest
    Private f As frmCheque
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Rebuild after Button2 or a user close, since a disposed form cannot be shown again.
        If (f Is Nothing OrElse f.IsDisposed) Then f = New frmCheque(4, 12, frmCheque.units.Inches)

        If dgvData.DataSource IsNot Nothing Then
            f.Position = dgvData.DataSource
            f.FnSetPostion()
        End If
        f.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If f Is Nothing Then Return
        dgvData.DataSource = f.FnGetPostions
        f.Close()
        f = Nothing
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        f = New frmCheque(4, 12, frmCheque.units.Inches)
    End Sub
    Public Sub ScaleForm(ByVal WindowsForm As Form)
        Using graphic As Graphics = WindowsForm.CreateGraphics()
            Dim scaleFactor As Single = 1.0F
            ' At 144 DPI this gives 1.5, so the form grows by half.
            If graphic.DpiX > 96 Then scaleFactor = graphic.DpiX / 96.0F
            If WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions Then WindowsForm.Scale(scaleFactor)
        End Using
    End Sub
    Private Sub ChequeTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Using graphic As Graphics = CreateGraphics()
            If graphic.DpiX > 96 Then ScaleForm(Me)
        End Using
    End Sub
End Class
