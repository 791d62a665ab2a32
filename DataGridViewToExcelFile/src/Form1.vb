''' <summary>
''' On load, when the horizontal screen dpi is above 96, enlarges the form by the ratio of that dpi
''' to 96, but only while its design-time and current auto-scale dimensions are equal.
''' </summary>
Public Class Form1
    ' Scale Form by matching dpi
    Public Sub ScaleForm(ByVal WindowsForm As Form)
		Dim nFactor As Single
		Using objGraphics As Graphics = WindowsForm.CreateGraphics()
			If objGraphics.DpiX > 96 Then
				' For example, at 144 dpi the factor is 144 / 96 = 1.5.
				nFactor = objGraphics.DpiX / 96
			End If
			If WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions Then
				WindowsForm.Scale(nFactor)
			End If
		End Using

	End Sub
	Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
		Using objGraphics As Graphics = Me.CreateGraphics()
			If objGraphics.DpiX > 96 Then 'if High Dpi
				ScaleForm(Me)
			End If
		End Using
	End Sub

End Class
